Imports System
Imports System.Text
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

''' <summary>
''' Simple thread class for contionous reading of a serial port.
''' </summary>
Public Class ReaderThread

#Region "ReadThread(internal variables...)"
    ''' <summary>
    ''' -1 is treated as "no open port" by every check in this class.
    ''' </summary>
    Private m_hRS As Integer           ' Read stream handle
    Private m_ThreadObj As Thread      ' The thread object
    Private m_EndLoop As Boolean       ' True if we need to end thread
    ''' <summary>
    ''' m_EndLoop is written by the caller's thread and read by the reader thread, so all access
    ''' goes through endLoop.
    ''' </summary>
    Private m_EndLoopMutex As Mutex    ' protect access to m_EndLoop
    Private m_regex As Regex
    Private m_streamBuff As StringBuilder

    'asynchronized passes val (example a tag) back to form a 'received' event bIsMatch is set true
    'if the received val matches the regex pattern
    Public Event received(ByVal val As String, ByVal bIsMatch As Boolean)

#End Region

#Region "ReadThread(API Declares)"
    Private Declare Function ClearCommError Lib "kernel32.dll" (ByVal hFile As Int32, ByVal lpErrors As Int32, ByVal l As Int32) As Int32
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As Int32) As Int32
    Private Declare Function CreateEvent Lib "kernel32.dll" (ByVal lpEventAttributes As Int32, ByVal bManualReset As Int32, ByVal bInitialState As Int32, ByVal lpName As String) As Int32
    Private Declare Function FormatMessage Lib "kernel32.dll" (ByVal dwFlags As Int32, ByVal lpSource As Int32, ByVal dwMessageId As Int32, ByVal dwLanguageId As Int32, ByVal lpBuffer As String, ByVal nSize As Int32, ByVal Arguments As Int32) As Int32
    Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" _
        (ByVal dwFlags As Integer, ByVal lpSource As Integer, ByVal dwMessageId As Integer, _
        ByVal dwLanguageId As Integer, ByVal lpBuffer As System.Text.StringBuilder, _
        ByVal nSize As Integer, ByVal Arguments As Integer) As Integer
    Private Declare Function GetLastError Lib "kernel32.dll" () As Int32
    Private Declare Function PurgeComm Lib "kernel32.dll" (ByVal hFile As Int32, ByVal dwFlags As Int32) As Int32
    Private Declare Function ReadFile Lib "kernel32.dll" (ByVal hFile As Int32, ByVal Buffer() As Byte, ByVal nNumberOfBytesToRead As Int32, ByRef lpNumberOfBytesRead As Int32, ByRef lpOverlapped As Threading.Overlapped) As Int32
    Private Declare Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As Int32, ByRef lpCommTimeouts As COMMTIMEOUTS) As Int32
    Private Declare Function SetupComm Lib "kernel32.dll" (ByVal hFile As Int32, ByVal dwInQueue As Int32, ByVal dwOutQueue As Int32) As Int32
    Private Declare Function SetCommMask Lib "kernel32.dll" (ByVal hFile As Int32, ByVal lpEvtMask As Int32) As Int32
    Private Declare Function WaitCommEvent Lib "kernel32.dll" (ByVal hFile As Int32, ByRef Mask As EventMasks, ByRef lpOverlap As Threading.Overlapped) As Int32


    'Structure for getting and setting timeouts
    ' NOTE:  It looks like the optimal settings for reading are:
    '       ReadIntervalTimeout=infinity
    '       ReadTotalTimeoutMultipler=0
    '       ReadTotalTimeoutConstant=infinity
    ' Code should use SetTimeout() before doing reads
    ' and SetAsyncTimeout() before doing WaitCommEvent()
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure COMMTIMEOUTS
        ''' <summary>
        ''' Field order matches the Win32 COMMTIMEOUTS layout: five Int32 values, 20 bytes.
        ''' </summary>
        Public ReadIntervalTimeout As Integer
        Public ReadTotalTimeoutMultiplier As Integer
        Public ReadTotalTimeoutConstant As Integer
        Public WriteTotalTimeoutMultiplier As Integer
        Public WriteTotalTimeoutConstant As Integer
    End Structure

    ''' <summary>
    ''' The values mirror the Win32 comm event bits that WaitCommEvent reports in Mask.
    ''' </summary>
    <Flags()> Enum EventMasks
        RxChar = 1
        RXFlag = 2
        TxBufferEmpty = 4
        ClearToSend = 8
        DataSetReady = &H10
        ReceiveLine = &H20
        Break = &H40
        StatusError = &H80
        Ring = &H100
    End Enum
#End Region

#Region "ReadThread(Properties)"

    ''' <summary>
    ''' endLoop: boolean(read/write) safe access to the <paramref name="endLoop"/> variable shared with 
    ''' the parent object and the reader thread.
    ''' </summary>
    ''' <value>null</value>
    ''' <returns>A boolean value</returns>
    Public Property endLoop() As Boolean
        Get
            Dim bRes As Boolean = False
            ' The mutex is taken and released on the same thread within one call, as Mutex
            ' requires.
            m_EndLoopMutex.WaitOne()
            bRes = m_EndLoop
            m_EndLoopMutex.ReleaseMutex()
            Return bRes
        End Get
        Set(ByVal value As Boolean)
            m_EndLoopMutex.WaitOne()
            m_EndLoop = value
            m_EndLoopMutex.ReleaseMutex()
        End Set
    End Property

    ''' <summary>
    ''' regex: regular expression compiled for testing data received over
    ''' the reading thread.
    ''' </summary>
    ''' <value>null</value>
    ''' <returns>A regular expression object</returns>
    Public Property regex() As Regex
        Get
            Return m_regex
        End Get
        Set(ByVal value As Regex)
            m_regex = value
        End Set
    End Property
#End Region

#Region "ReadThread(Methods)"

    Public Sub New(ByVal portHandle As Integer, ByVal regexPattern As String)
        m_hRS = portHandle
        ' An invalid pattern throws here, before any thread starts.
        m_regex = New Regex(regexPattern, RegexOptions.Compiled)
        m_streamBuff = New StringBuilder
        m_EndLoop = False
        m_EndLoopMutex = New Mutex()
        m_ThreadObj = Nothing
    End Sub

    Public Sub Dispose()
        kill()
    End Sub

    ''' <summary>
    ''' kills the current reader thread and release any system resources created by
    ''' this class inside the thread.  Termination will occur on the first blocking
    ''' call and therefore can potentially be a postponded maneuver. The thread should
    ''' end before the timeout call kicks in. The timeout period is set to 100 ms or a tenth
    ''' of most standard polling frequency in serial applications.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub kill()
        If Not isThreadAlive() Then Exit Sub
        endLoop = True
        ' Clearing the mask ends a pending WaitCommEvent, so the loop sees endLoop without waiting
        ' for the next comm event. The mutex is closed only once the thread has ended.
        SetCommMask(m_hRS, 0)
        If m_ThreadObj.Join(100) AndAlso Not IsNothing(m_EndLoopMutex) Then m_EndLoopMutex.Close()
        SetTimeout()
    End Sub

    ''' <summary>
    ''' Call this as the body of the reader thread. It records the current thread so that
    ''' isThreadAlive and kill can see it. Calling kill from this same thread would Join itself.
    ''' </summary>
    Public Sub run()
        m_ThreadObj = Thread.CurrentThread
        If (m_hRS = -1) Then Throw New ApplicationException("Please initialize and open before using this method")
        _FillBuffThread()
    End Sub


    ''' <summary>
    ''' setRegex(): sets the current regular expression the reader thread will use when testing data
    ''' </summary>
    ''' <param name="pattern">
    ''' A valid regular expression string.
    ''' </param>
    ''' <remarks></remarks>
    Public Sub setRegex(ByVal pattern As String)
        ' The reader picks up the new object at its next test.
        m_regex = New Regex(pattern, RegexOptions.Compiled)
    End Sub

    Public Function isThreadAlive() As Boolean
        If Not IsNothing(m_ThreadObj) Then Return m_ThreadObj.IsAlive
        Return False
    End Function
#End Region

#Region "ReadThread(Private Calls)"
    Private Sub _FillBuffThread()
        Dim Mask As EventMasks
        Dim res As Integer
        ' single character buffer
        Dim RBuff(0) As Byte
        Dim strdata As String
        Dim errors As Integer

        ' Set Timeout values
        SetAsyncTimeout()

        ' &H1FB = 1+2+8+&H10+&H20+&H40+&H80+&H100 = 507. That is every listed event except
        ' TxBufferEmpty.
        SetCommMask(m_hRS, &H1FB)

        ' endLoop is only checked between events; kill clears the mask to end a pending wait.
        While (m_hRS <> -1 And (Me.endLoop = False))

            ' Blocks until one of the masked events occurs. A nonzero result means success.
            If (WaitCommEvent(m_hRS, Mask, Nothing) > 0) Then ' in the loop until
                ' there is an event
                SetCommMask(m_hRS, &H1FB)

                If (EventMasks.RxChar = (Mask And EventMasks.RxChar)) Then
                    ' EventMasks.RxChar was set. Data is available. Read it.

                    Dim nBytes As Integer
                    ' The reads run one byte at a time. The async timeouts make ReadFile return at
                    ' once with 0 bytes when the queue is empty, and that ends this loop.
                    Do
                        nBytes = 0
                        res = ReadFile(m_hRS, RBuff, 1, nBytes, Nothing)
                        If (res = 0) Then
                            Throw New ApplicationException _
                                ("Read error: " & pErr2Text(GetLastError()))
                        ElseIf nBytes > 0 Then
                            ' CR becomes LF so CR, LF and CRLF all end a line. With CRLF the
                            ' second LF is left alone in the buffer, trims to empty and raises no
                            ' event.
                            If RBuff(0) = 13 Then RBuff(0) = 10
                            ' ASCII decoding turns bytes above 127 into "?".
                            m_streamBuff.Append(Encoding.ASCII.GetString(RBuff, 0, 1))
                            ' The test runs after every byte, so a pattern match is reported as
                            ' soon as it occurs, even mid-line.
                            test_input()
                        Else
                            Exit Do
                        End If

                    Loop While (0 < nBytes)
                    test_input()
                Else
                    ' Any other event flushes partial text as one event. The match flag is
                    ' computed on the untrimmed text, but the trimmed text is sent.
                    If (m_streamBuff.Length > 0) Then
                        strdata = m_streamBuff.ToString
                        m_streamBuff.Remove(0, m_streamBuff.Length)
                        RaiseEvent received(strdata.Trim(), m_regex.IsMatch(strdata))
                    End If

                    If (EventMasks.Break = (Mask And EventMasks.Break)) Then
                        ' break signal
                        Exit While
                    End If

                    If (EventMasks.Ring = (Mask And EventMasks.Ring)) Then
                        ' ring signal
                        Exit While
                    End If

                End If
            Else
                ' After a failed wait the error state is cleared and the loop ends. Exceptions
                ' leave run on the reader thread.
                If (0 = ClearCommError(m_hRS, errors, 0)) Then
                    Throw New ApplicationException _
                        ("ClearCommError() Error: " & pErr2Text(GetLastError()))
                End If

                Exit While

            End If
        End While

        ' This restores the 100 ms blocking read timeouts on the handle once reading stops.
        SetTimeout()

    End Sub

    ''' <summary>
    ''' The whole buffer is tested. A regex match raises True and clears it, and a trailing LF
    ''' raises False and clears it. Otherwise text keeps accumulating. Example: with pattern
    ''' "^\d{3}$", "12" waits and "123" raises ("123", True).
    ''' </summary>
    Private Sub test_input()
        Dim n As Integer = m_streamBuff.Length
        If n > 0 Then
            Dim strdata As String = m_streamBuff.ToString()
            If m_regex.IsMatch(strdata) = True Then
                m_streamBuff.Remove(0, n)
                RaiseEvent received(strdata.Trim(), True)
            ElseIf strdata.EndsWith(Chr(10).ToString) Then
                m_streamBuff.Remove(0, n)
                If strdata.Trim().Length > 0 Then
                    RaiseEvent received(strdata.Trim(), False)
                End If
            End If
        End If
    End Sub
    ' Configure timeout values
    ' It would make this app block with BT, don't bother resetting it in the thread for now.
    Private Sub SetTimeout()

        Dim Timeouts As COMMTIMEOUTS
        If m_hRS <> -1 Then
            Timeouts.ReadIntervalTimeout = 0
            Timeouts.ReadTotalTimeoutMultiplier = 0
            ' Reads wait at most 100 ms. Writes wait 10 ms per byte plus 100 ms, e.g. 20 bytes
            ' gives 300 ms.
            Timeouts.ReadTotalTimeoutConstant = 100
            Timeouts.WriteTotalTimeoutMultiplier = 10
            Timeouts.WriteTotalTimeoutConstant = 100
            SetCommTimeouts(m_hRS, Timeouts)
        End If

    End Sub
    Private Sub SetAsyncTimeout()

        Dim Timeouts As COMMTIMEOUTS
        If m_hRS <> -1 Then
            ' &HFFFFFFFF is MAXDWORD. With both read totals at 0, ReadFile returns immediately
            ' with whatever is already buffered.
            Timeouts.ReadIntervalTimeout = &HFFFFFFFF
            Timeouts.ReadTotalTimeoutMultiplier = 0
            Timeouts.ReadTotalTimeoutConstant = 0
            Timeouts.WriteTotalTimeoutMultiplier = 0
            Timeouts.WriteTotalTimeoutConstant = 0
            SetCommTimeouts(m_hRS, Timeouts)
        End If

    End Sub


    Private Function pErr2Text(ByVal lCode As Int32) As String

        Dim strWork As New StringBuilder(256)
        Dim lRes As Integer

        ' &H1000 asks for the system message text. A result of 0 means no text was found for the
        ' code.
        lRes = FormatMessage(&H1000, 0, lCode, 0, strWork, 256, 0)
        If lRes > 0 Then
            Return strWork.ToString()
        End If
        Return "Error not found."

    End Function
#End Region

End Class
