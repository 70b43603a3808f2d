' Declares the contracts shared by the serial device layer and its host. IDevice describes a
' port-backed device with its command strings, state, and open, read, write and close calls.
' IMessage lets a device report status and reach form buttons, the plugin list and the session
' device. ISession connects to a store and lists, selects, reads and clears its sessions, which
' listSessions returns as struct_SessionObj values.
Imports System.Windows.Forms
Namespace IO.Serial.Devices.Interfaces

    Public Interface IDevice
        Property name() As String
        Property description() As String
        Property stringtype() As String
        Property type() As eDev
        Property pattern() As String
        Property sendchr() As String
        Property pattern_device() As String
        Property sendchr_device() As String
        Property cmd_readmem() As String
        Property cmd_clearmem() As String
        Property cmd_init() As String
        Property state() As eState
        Property writeRead_Delay() As Integer
        Property portName() As String
        Function Open() As Boolean
        Function Read(ByRef [byte] As Byte) As Integer
        Sub Write(ByVal Buffer As String)
        ReadOnly Property isOpen() As Boolean
        Function Close() As Boolean

        Enum eDev
            reader = 0
            scales = 1
            btreader = 2
            btscales = 3
            datalogger = 4
            file = 5
            unknown = 6
            remote = 7
        End Enum
        Enum eState
            unavailable = 0
            ''' <summary>
            ''' off has the value 2 while ready has 1, so comparing states by number does not follow
            ''' the order the members are declared in.
            ''' </summary>
            off = 2
            ready = 1
            ''' <summary>
            ''' ready and initialized share the value 1, so once a state is stored the two cannot be
            ''' told apart.
            ''' </summary>
            initialized = 1
            datapolling = 9
            datareading = 10
            dataready = 11
        End Enum
    End Interface


    Public Interface IMessage
        Sub StatusMessage(ByVal msg As String)
        ReadOnly Property buttonDownload() As Button
        ReadOnly Property buttonDelete() As Button
        Function getPluginList() As Hashtable
        Function getSessionDevice() As commport
    End Interface

    Public Interface ISession
        ReadOnly Property isConnected() As Boolean
        Function connect() As Boolean
        Sub disConnect()
        Function listSessions(ByRef count As Integer) As struct_SessionObj()
        Function setSession(ByVal session_id As String) As Boolean
        Function getSessionRecords(ByVal session_id As String, ByRef dst As dsSession) As Integer
        Function clearSession(ByVal session_id As String) As Boolean
        Function canClearSession(ByVal session_id As String) As Boolean
    End Interface

    Public Structure struct_SessionObj
        Public id As String
        Public num As Integer
        Public nrecs As Integer
        Public name As String
        Public [date] As Date
    End Structure

End Namespace
