''' <summary>
''' Stand-in session plug-in for the stand-in data logger of stubs/devices.sh (a real logger comes
''' with its maker's plug-in). It reads the logger's records, one "session,tag,weight" a line,
''' with its cmd_readmem and clears them with its cmd_clearmem, through the port that the program
''' found the logger on.
''' </summary>
<sessionPlugin("Data Logger", "stand-in", IDevice.eDev.datalogger)>
Public Class LoggerSession
    Implements ISession

    Private m_msg As IMessage
    Private m_connected As Boolean = False

    Public Sub New(ByVal msg As IMessage)
        m_msg = msg
    End Sub

    Public ReadOnly Property isConnected() As Boolean Implements ISession.isConnected
        Get
            Return m_connected
        End Get
    End Property

    Private ReadOnly Property logger() As device
        Get
            Return m_msg.getSessionDevice().driver
        End Get
    End Property

    Public Function connect() As Boolean Implements ISession.connect
        If Not logger.isOpen Then logger.Open()
        m_connected = True
        Return True
    End Function

    Public Sub disConnect() Implements ISession.disConnect
        logger.Close()
        m_connected = False
    End Sub

    ''' <summary>
    ''' Sends cmd and returns the lines the logger answers with, until it falls silent.
    ''' </summary>
    Private Function command(ByVal cmd As String) As List(Of String)
        Dim lines As New List(Of String)
        Dim line As String = ""
        Dim c As Byte
        logger.Write(cmd & vbCrLf)
        Threading.Thread.Sleep(logger.writeRead_Delay)
        While logger.Read(c) <> -1
            If c = 13 Or c = 10 Then
                If line.Length > 0 Then lines.Add(line)
                line = ""
            Else
                line &= Chr(c)
            End If
        End While
        Return lines
    End Function

    ''' <summary>
    ''' The records as session, tag and weight.
    ''' </summary>
    Private Function records() As List(Of String())
        Dim list As New List(Of String())
        For Each line As String In command(logger.cmd_readmem)
            Dim fields As String() = line.Split(","c)
            If fields.Length = 3 Then list.Add(New String() {fields(0).Trim(), fields(1).Trim(), fields(2).Trim()})
        Next
        Return list
    End Function

    Public Function listSessions(ByRef count As Integer) As struct_SessionObj() Implements ISession.listSessions
        Dim sessions As New List(Of struct_SessionObj)
        For Each r As String() In records()
            Dim i As Integer = sessions.FindIndex(Function(x) x.id = r(0))
            If i = -1 Then
                sessions.Add(New struct_SessionObj With {.id = r(0), .num = sessions.Count + 1, .name = r(0), .[date] = Today})
                i = sessions.Count - 1
            End If
            Dim s As struct_SessionObj = sessions(i)
            s.nrecs += 1
            sessions(i) = s
        Next
        count = sessions.Count
        Return sessions.ToArray()
    End Function

    Public Function setSession(ByVal session_id As String) As Boolean Implements ISession.setSession
        Return True
    End Function

    Public Function getSessionRecords(ByVal session_id As String, ByRef dst As dalritix.dsSession) As Integer Implements ISession.getSessionRecords
        Dim n As Integer = 0
        For Each r As String() In records()
            If r(0) = session_id Then
                dst.SessionRecord.AddSessionRecordRow(r(0), r(1), n, Double.Parse(r(2), Globalization.CultureInfo.InvariantCulture), Now, "", "", "", "", "")
                n += 1
            End If
        Next
        Return n
    End Function

    Public Function clearSession(ByVal session_id As String) As Boolean Implements ISession.clearSession
        command(logger.cmd_clearmem)
        Return True
    End Function

    Public Function canClearSession(ByVal session_id As String) As Boolean Implements ISession.canClearSession
        Return logger.cmd_clearmem.Length > 0
    End Function
End Class
