' Wraps one serial port and the device driver attached to it, keeping the port number,
' availability, Bluetooth flag and the last tag, weight and units read. testDevice checks a
' device's reply against the driver's device pattern. On a match it marks the driver ready,
' records a state string and hands this port back through the caller's reader, scales or
' datalogger reference.
Imports dalritix.IO.Serial.Devices.Interfaces

Namespace IO.Serial.Devices
Public Class commport
    ''' <summary>
    ''' Declared WithEvents so this class can handle the assigned driver's events; testDevice reads
    ''' it directly, so it must be assigned before that call.
    ''' </summary>
    Private WithEvents _driver As device = Nothing
    Private _port As Integer = 0 'Holds the port number of the actual device
    Private _available As Boolean = False
    Private _bluetooth As Boolean = False

    Public statestring As String = "unavailable"
    Public sBuff As System.Text.StringBuilder
    Public TagNo As String = ""
    ''' <summary>
    ''' Starts at the shared NULL_WEIGHT marker until a weight is stored.
    ''' </summary>
    Public Weight As Single = globals.NULL_WEIGHT
    Public units As String = ""

    Public Property Port() As Integer
        Get
            Return Me._port
        End Get
        Set(ByVal Value As Integer)
            Me._port = Value
        End Set
    End Property

    Public Property driver() As device
        Get
            Return (Me._driver)
        End Get
        Set(ByVal Value As device)
            Me._driver = Value
        End Set
    End Property

    Public Property bluetooth() As Boolean
        Get
            Return (Me._bluetooth)
        End Get
        Set(ByVal Value As Boolean)
            Me._bluetooth = Value
        End Set
    End Property

    Public ReadOnly Property stateDescription() As String
        'Get the string reflecting the current state of this device
        Get
            Return "Port " + Me._port.ToString + " " + Me.statestring
        End Get
    End Property


    Public Property available() As Boolean
        Get
            Return (Me._available)
        End Get
        Set(ByVal Value As Boolean)
            Me._available = Value
        End Set
    End Property


    Public Function testDevice(ByRef devOut As String, ByRef reader As commport, _
    ByRef scales As commport, ByRef datalogger As commport, ByRef haveDev As Boolean) As Boolean
        ' An empty reply can never identify a device, so the check fails before the driver is
        ' touched.
        If devOut.Length = 0 Then Return False
        With Me._driver
            If modRegex.validatePattern(devOut, .pattern_device) Then
                .state = IDevice.eState.ready
                statestring = .stringtype + MSG_DEVICE + .name
                ' Only reader, scales and datalogger hand this port back; unknown and remote still
                ' count as found, and any other type switches the driver off and reports failure.
                Select Case .type
                    Case IDevice.eDev.reader
                        reader = Me
                    Case IDevice.eDev.scales
                        scales = Me
                    Case IDevice.eDev.unknown
                    Case IDevice.eDev.datalogger
                        datalogger = Me
                    Case IDevice.eDev.remote
                    Case Else
                        .state = IDevice.eState.off
                        Return False
                End Select
                haveDev = True

                ' Reached only after a successful identification, so a failed test leaves the
                ' driver's timeout as it was.
                .Timeout = 500
                Return True
            End If
        End With
        Return False
    End Function

End Class
End Namespace
