Namespace IO.Serial
    ''' <summary>
    ''' One serial port, named "COM" and its number, on the framework's SerialPort. The settings
    ''' are taken when the port is opened.
    ''' </summary>
    Public Class Rs232
        Public Enum StopBits
            One
            Two
        End Enum

        Public Enum DataParity
            None
            Odd
            Even
            Mark
        End Enum

        Private _port As System.IO.Ports.SerialPort = Nothing

        Public portName As String
        Public BaudRate As Integer = 9600
        Public DataBit As Integer = 8
        Public StopBit As StopBits = StopBits.One
        Public Parity As DataParity = DataParity.None
        ''' <summary>
        ''' The milliseconds a read waits for a byte.
        ''' </summary>
        Public Timeout As Integer = 500

        Public Sub New(ByVal portNumber As Integer)
            portName = "COM" & portNumber.ToString()
        End Sub

        Public ReadOnly Property IsOpen() As Boolean
            Get
                Return _port IsNot Nothing AndAlso _port.IsOpen
            End Get
        End Property

        ''' <summary>
        ''' Throws when the port can't be opened.
        ''' </summary>
        Public Function Open() As Boolean
            Close()
            Dim sb As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One
            If StopBit = StopBits.Two Then sb = System.IO.Ports.StopBits.Two
            _port = New System.IO.Ports.SerialPort(portName, BaudRate, CType(Parity, System.IO.Ports.Parity), DataBit, sb)
            _port.Open()
            Return True
        End Function

        Public Overridable Function Close() As Boolean
            If _port IsNot Nothing Then
                If _port.IsOpen Then _port.Close()
                _port.Dispose()
                _port = Nothing
            End If
            Return True
        End Function

        ''' <summary>
        ''' Returns 1 with the byte in b, or -1 with b = 0 when no byte came within Timeout.
        ''' </summary>
        Public Function Read(ByRef b As Byte) As Integer
            Try
                _port.ReadTimeout = Timeout
                b = CByte(_port.ReadByte())
                Return 1
            Catch ex As TimeoutException
                b = 0
                Return -1
            End Try
        End Function

        Public Sub Write(ByVal s As String)
            _port.Write(s)
        End Sub

        ''' <summary>
        ''' True when the named port can be opened; it is left closed.
        ''' </summary>
        Public Function Query() As Boolean
            Try
                Using p As New System.IO.Ports.SerialPort(portName)
                    p.Open()
                    p.Close()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub Dispose()
            Close()
        End Sub
    End Class
End Namespace
