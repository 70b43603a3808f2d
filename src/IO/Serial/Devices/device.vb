' Represents a configurable serial device. It extends Rs232 for port I/O and implements IDevice
' for its settings and commands. Names, descriptions, regex patterns, command strings, state and
' type are kept in public fields, and the IDevice properties read and write those fields directly.
' Open, Read, Write, Close, isOpen and portName pass straight through to the Rs232 base.
' ReadDataLoggersXMLFile creates one instance per devicename and fills it through these
' properties.
Imports System.Text.RegularExpressions.Regex

Namespace IO.Serial.Devices

    Public Class device
        Inherits Rs232
        Implements Interfaces.IDevice

        ''' <summary>
        ''' The two-argument constructor uses these defaults: 9600 baud, 8 data bits, 1 stop bit and
        ''' no parity.
        ''' </summary>
        Private Const DEF_BAUDRATE As Integer = 9600
        Private Const DEF_DATABIT As Integer = 8
        Private Const DEF_STOPBIT As Integer = 1
        Private Const DEF_PARITY As String = "none"
        Private Const DEF_COMMPORT As Integer = 2

        ''' <summary>
        ''' These fields are public, so callers can set them without going through the properties.
        ''' Both routes change the same stored values.
        ''' </summary>
        Public m_name As String = ""
        Public m_description As String = Nothing
        Public m_stringtype As String = Nothing
        Public m_type As Interfaces.IDevice.eDev = Interfaces.IDevice.eDev.unknown
        Public m_pattern As String = Nothing
        Public m_sendchr As String = Nothing
        Public m_pattern_device As String = Nothing
        Public m_sendchr_device As String = Nothing
        Public m_cmd_readmem As String = Nothing
        Public m_cmd_clearmem As String = Nothing
        Public m_cmd_init As String = Nothing
        Public m_state As Interfaces.IDevice.eState = Interfaces.IDevice.eState.unavailable
        Public m_writeRead_Delay As Integer


        ''' <summary>
        ''' Passes disposal on to the Rs232 base.
        ''' </summary>
        Public Sub Dispose()
            MyBase.Dispose()
        End Sub

        ''' <summary>
        ''' For example, device("Scale1", p) gets the description "Scale1", 9600 baud, 8 data bits,
        ''' one stop bit and no parity.
        ''' </summary>
        Sub New(ByVal name As String, ByVal pattern As String)
            Me.New(name, "", pattern, DEF_BAUDRATE, DEF_DATABIT, DEF_STOPBIT, DEF_PARITY)
        End Sub

        Sub New(ByVal devname As String, ByVal descr As String, ByVal pattern As String, ByVal bps As Integer, ByVal _databit As Integer, ByVal _stopbit As Integer, Optional ByVal _parity As String = "None")
            ' The port starts as number 1. It can be changed later through portName.
            MyBase.New(1) ' create a RS232 object based on comm port 1
            Dim P As String
            m_name = devname
            ' An empty descr falls back to the name. Because VB compares Nothing equal to "", a
            ' descr of Nothing falls back to the name too.
            If descr <> "" Then
                m_description = descr
            Else
                m_description = m_name
            End If

            m_pattern = pattern
            m_state = Interfaces.IDevice.eState.unavailable
            ' A default delay of 300, which the XML element wr_delay or delay overrides.
            m_writeRead_Delay = 300

            ' The pattern, command and type-text fields start as "" rather than Nothing, so a
            ' device whose XML omits them returns empty strings.
            m_pattern_device = ""
            m_cmd_clearmem = ""
            m_cmd_init = ""
            m_cmd_readmem = ""
            m_sendchr = ""
            m_sendchr_device = ""
            m_stringtype = ""

            Me.BaudRate = bps
            ' A value outside 0–255 throws here.
            Me.DataBit = CByte(_databit)

            ' Any value other than 1 gives Two, so 0 or 3 gives Two. The XML parser instead maps
            ' invalid values to One.
            If _stopbit = 1 Then Me.StopBit = Rs232.StopBits.One Else Me.StopBit = Rs232.StopBits.Two

            ' The value is lower-cased before matching, so the optional default "None" matches
            ' DEF_PARITY. Any unrecognised text gives None.
            P = _parity.ToLower

            If P = DEF_PARITY Then
                Me.Parity = Rs232.DataParity.None
            ElseIf P = "odd" Then
                Me.Parity = Rs232.DataParity.Odd
            ElseIf P = "even" Then
                Me.Parity = Rs232.DataParity.Even
            ElseIf P = "mark" Then
                Me.Parity = Rs232.DataParity.Mark
            Else
                Me.Parity = Rs232.DataParity.None
            End If
        End Sub

        ' IDevice

        Property cmd_clearmem() As String Implements Interfaces.IDevice.cmd_clearmem
            Get
                Return m_cmd_clearmem
            End Get
            Set(ByVal Value As String)
                m_cmd_clearmem = Value
            End Set
        End Property

        Property cmd_init() As String Implements Interfaces.IDevice.cmd_init
            Get
                Return m_cmd_init
            End Get
            Set(ByVal Value As String)
                m_cmd_init = Value
            End Set
        End Property

        Property cmd_readmem() As String Implements Interfaces.IDevice.cmd_readmem
            Get
                Return m_cmd_readmem
            End Get
            Set(ByVal Value As String)
                m_cmd_readmem = Value
            End Set
        End Property

        Property description() As String Implements Interfaces.IDevice.description
            Get
                Return m_description
            End Get
            Set(ByVal Value As String)
                m_description = Value
            End Set
        End Property

        Property name() As String Implements Interfaces.IDevice.name
            Get
                Return m_name
            End Get
            Set(ByVal Value As String)
                m_name = Value
            End Set
        End Property

        Property pattern() As String Implements Interfaces.IDevice.pattern
            Get
                Return m_pattern
            End Get

            Set(ByVal Value As String)
                m_pattern = Value
            End Set
        End Property

        Property pattern_device() As String Implements Interfaces.IDevice.pattern_device
            Get
                Return m_pattern_device
            End Get
            Set(ByVal Value As String)
                m_pattern_device = Value
            End Set
        End Property

        Property sendchr() As String Implements Interfaces.IDevice.sendchr
            Get
                Return m_sendchr
            End Get
            Set(ByVal Value As String)
                m_sendchr = Value
            End Set
        End Property

        Property sendchr_device() As String Implements Interfaces.IDevice.sendchr_device
            Get
                Return m_sendchr_device
            End Get
            Set(ByVal Value As String)
                m_sendchr_device = Value
            End Set
        End Property

        Property state() As Interfaces.IDevice.eState Implements Interfaces.IDevice.state
            Get
                Return m_state
            End Get
            Set(ByVal Value As Interfaces.IDevice.eState)
                m_state = Value
            End Set
        End Property

        Public Property stringtype() As String Implements Interfaces.IDevice.stringtype
            Get
                Return m_stringtype
            End Get
            Set(ByVal Value As String)
                m_stringtype = Value
            End Set
        End Property

        Public Property type() As Interfaces.IDevice.eDev Implements Interfaces.IDevice.type
            Get
                Return m_type
            End Get
            Set(ByVal Value As Interfaces.IDevice.eDev)
                m_type = Value
            End Set
        End Property


        Public Property writeRead_Delay() As Integer Implements Interfaces.IDevice.writeRead_Delay
            Get
                Return m_writeRead_Delay
            End Get
            Set(ByVal Value As Integer)
                m_writeRead_Delay = Value
            End Set
        End Property

        ''' <summary>
        ''' The IDevice members from here on pass straight through to the Rs232 base, so calls
        ''' through the interface act on the same port.
        ''' </summary>
        Public Overloads Function Open() As Boolean Implements Interfaces.IDevice.Open
            Return MyBase.Open()
        End Function

        Overloads Function Read(ByRef [byte] As Byte) As Integer Implements Interfaces.IDevice.Read
            Return MyBase.Read([byte])
        End Function

        Public Overrides Function Close() As Boolean Implements Interfaces.IDevice.Close
            Return MyBase.Close()
        End Function

        ReadOnly Property isOpen() As Boolean Implements Interfaces.IDevice.isOpen
            Get
                Return MyBase.IsOpen
            End Get
        End Property

        Public Overloads Sub Write(ByVal Buffer As String) Implements Interfaces.IDevice.Write
            MyBase.Write(Buffer)
        End Sub

        ''' <summary>
        ''' modCommPort sets this to "COM" followed by a number when it probes ports.
        ''' </summary>
        Public Property portName() As String Implements Interfaces.IDevice.portName
            Get
                Return MyBase.portName
            End Get
            Set(ByVal value As String)
                MyBase.portName = value
            End Set
        End Property
    End Class
End Namespace
