' Marks a class as a session plug-in. PlugInController finds this attribute by reflection, copies
' its four values into a PlugInInfo, and uses name as the lookup key, so the name must be unique
' across all DLLs in the folder.
Namespace IO.Serial.Devices.Interfaces
    Public Class sessionPluginAttribute
        Inherits Attribute
        Dim _mName As String
        Dim _mModel As String
        Dim _mType As Interfaces.IDevice.eDev
        Dim _mManageOwnConnection As Boolean

        ReadOnly Property name() As String
            Get
                Return _mName
            End Get
        End Property

        ReadOnly Property model() As String
            Get
                Return _mModel
            End Get
        End Property

        ReadOnly Property type() As Interfaces.IDevice.eDev
            Get
                Return _mType
            End Get
        End Property

        ReadOnly Property manageConnection() As Boolean
            Get
                Return _mManageOwnConnection
            End Get
        End Property

        ''' <summary>
        ''' If manageConnection is omitted, it is False.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal model As String,
                       ByVal type As Interfaces.IDevice.eDev, Optional ByVal manageConnection As Boolean = False)
            _mName = name
            _mModel = model
            _mType = type
            _mManageOwnConnection = manageConnection
        End Sub

    End Class
End Namespace
