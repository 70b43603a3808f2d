' Finds session plug-ins by loading each DLL in the executable's folder and scanning its types for
' sessionPluginAttribute. Each match is stored as a PlugInInfo in a Hashtable keyed by the
' attribute's name. The constructor runs the scan, and calling LoadPlugIns again rebuilds the
' table from scratch. FindPlugin looks a name up without regard to case or surrounding spaces.
' LaunchPlugIn uses FindPlugin, reloads the recorded assembly and creates a new session object
' from the recorded type. When names collide, the first one found is kept and the rest are
' reported together in one message box.
Imports System.Windows.Forms.Application
Imports System.IO
Imports System.Reflection


Namespace IO.Serial.Devices.Interfaces
    ''' <summary>
    ''' Holds read-only details of one discovered plug-in. AssemblyName and TypeName are what
    ''' LaunchPlugIn needs to create an instance, and the other values are copied from the plug-in's
    ''' attribute.
    ''' </summary>
    Public Class PlugInInfo
        Dim _assemblyName As System.Reflection.AssemblyName
        Dim _typeName As String
        Dim _name As String
        Dim _type As dalritix.IO.Serial.Devices.Interfaces.IDevice.eDev
        Dim _model As String
        Dim _manageConnection As Boolean

        Public ReadOnly Property name() As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property type() As dalritix.IO.Serial.Devices.Interfaces.IDevice.eDev
            Get
                Return _type
            End Get
        End Property
        Public ReadOnly Property model() As String
            Get
                Return _model
            End Get
        End Property
        Public ReadOnly Property manageConnection() As Boolean
            Get
                Return _manageConnection
            End Get
        End Property
        Public ReadOnly Property AssemblyName() As System.Reflection.AssemblyName
            Get
                Return _assemblyName
            End Get
        End Property
        Public ReadOnly Property TypeName() As String
            Get
                Return _typeName
            End Get
        End Property

        ''' <summary>
        ''' The arguments arrive with model before type, unlike the order of the attribute's own
        ''' constructor.
        ''' </summary>
        Sub New(ByVal asmName As System.Reflection.AssemblyName, ByVal typName As String, ByVal name As String, ByVal model As String, ByVal type As dalritix.IO.Serial.Devices.Interfaces.IDevice.eDev, ByVal manageConnection As Boolean)
            _assemblyName = asmName
            _typeName = typName
            _name = name
            _type = type
            _model = model
            _manageConnection = manageConnection
        End Sub
    End Class

    Public Class PlugInController
        ''' <summary>
        ''' Keys keep the attribute name exactly as declared, and Hashtable string keys compare
        ''' case-sensitively, so "Scale" and "scale" are stored as separate entries even though
        ''' FindPlugin treats them as equal.
        ''' </summary>
        Dim _plugArray As Hashtable = Nothing

        Sub New()
            LoadPlugIns()
        End Sub

        ReadOnly Property pluginList() As System.Collections.Hashtable
            Get
                Return _plugArray
            End Get
        End Property

        Private Function getDLLInfo() As FileInfo()
            Dim myFile As FileInfo = New FileInfo(ExecutablePath)
            Dim myDir As DirectoryInfo = New DirectoryInfo(myFile.DirectoryName())
            Return myDir.GetFiles("*.dll")
        End Function

        Public Sub LoadPlugIns()
            Dim dllinfo As FileInfo()
            Dim asm As Reflection.Assembly
            Dim DuplicateIdentifierList As String = ""
            Dim separator As String = ""

            dllinfo = getDLLInfo()
            ' A fresh table is made so that a repeated call drops entries from an earlier scan.
            _plugArray = Nothing
            _plugArray = New Hashtable

            ' Look trough all the dlls in the applications Dir
            ' If we find any object that has the sessionPluginAttribute we will 
            ' consider it a valid avaiable Plougin
            For Each myFile As FileInfo In dllinfo
                ' If loading a DLL or reading its types throws, the rest of that file is skipped.
                ' Entries already added from that file before the exception stay in the table.
                Try

                    asm = System.Reflection.Assembly.LoadFrom(myFile.FullName)

                    ' Look trough all types exported by this assembly
                    For Each Module1 As System.Reflection.Module In asm.GetModules
                        For Each ClassType As System.Type In Module1.GetTypes

                            ' Passing True for inherit also counts classes that inherit the
                            ' attribute from a base class.
                            Dim tmpAttributes() As Object = ClassType.GetCustomAttributes(GetType(sessionPluginAttribute), True)

                            If tmpAttributes.Length > 0 Then

                                ' found it
                                Dim tmpAttribute As sessionPluginAttribute = CType(tmpAttributes(0), sessionPluginAttribute)
                                ' The assembly's name is stored so that LaunchPlugIn can load it
                                ' again by identity.
                                Dim tmpPluginItem As New PlugInInfo(asm.GetName(), ClassType.FullName, tmpAttribute.name, tmpAttribute.model, tmpAttribute.type, tmpAttribute.manageConnection)
                                ' For example, if a.dll and b.dll both declare "X", the entry from
                                ' whichever file is scanned first is kept and the other is
                                ' recorded as "b.dll->X".
                                If Not _plugArray.ContainsKey(tmpAttribute.name) Then
                                    _plugArray.Add(tmpAttribute.name, tmpPluginItem)
                                Else
                                    DuplicateIdentifierList = DuplicateIdentifierList & separator & myFile.Name & "->" & tmpAttribute.name
                                    separator = ", "
                                End If

                            End If
                        Next
                    Next
                Catch e As Exception
                    ' Nothig we just continue
                End Try
            Next

            ' One warning lists every collision, joined by ", ", after all files have been
            ' scanned.
            If DuplicateIdentifierList.Length > 0 Then
                MsgBox("There are duplicate session handlers: " & DuplicateIdentifierList, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            End If

        End Sub

        Public Function FindPlugin(ByVal piName As String) As PlugInInfo
            ' Both sides are lower-cased and trimmed, so " Scale " matches the key "scale". The
            ' method returns Nothing when no key matches, and the first matching key in the
            ' Hashtable's enumeration order wins.
            Dim searchString As String = piName.ToLower.Trim
            Dim res As PlugInInfo = Nothing
            For Each k In _plugArray.Keys
                If searchString = CType(k, String).ToLower.Trim Then
                    res = CType(_plugArray.Item(k), PlugInInfo)
                    Exit For
                End If
            Next

            Return res
        End Function
        Public Function LaunchPlugIn(ByVal pluginName As String, ByVal objIMsg As IMessage) As dalritix.IO.Serial.Devices.Interfaces.ISession
            ' Launches a new instance of a Device Session Object
            Dim plugin As PlugInInfo = Me.FindPlugin(pluginName)
            ' pluginName must match a registered key, because plugin is used here without a check.
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.Load(plugin.AssemblyName)
            Dim plug As System.Type = asm.GetType(plugin.TypeName)
            Dim Session As dalritix.IO.Serial.Devices.Interfaces.ISession
            ' CreateInstance calls a public constructor that accepts objIMsg as its only argument.
            ' The type must implement ISession, or the cast fails. Each call returns a new
            ' instance.
            Session = CType(plug.InvokeMember("New", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.CreateInstance, Nothing, plug, New Object() {objIMsg}), dalritix.IO.Serial.Devices.Interfaces.ISession)
            Return Session
        End Function
    End Class
End Namespace
