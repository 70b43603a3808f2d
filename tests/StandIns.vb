Imports System.Threading

''' <summary>
''' Starts stubs/devices.sh in a fresh working folder (Mono opens COMn there) and records what
''' indicators hands its delegates.
''' </summary>
Public Class StandIns
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "dalritix-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Status As New List(Of String)
    Public ReadOnly Data As New List(Of String)

    Public Shared ReadOnly Property Script As String
        Get
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(d, "stubs", "devices.sh"))
                d = Path.GetDirectoryName(d.TrimEnd("/"c))
            Loop
            Return Path.Combine(d, "stubs", "devices.sh")
        End Get
    End Property

    Public Shared ReadOnly Property ExeFolder As String
        Get
            Return Path.GetDirectoryName(GetType(dalritix.IO.Serial.Devices.indicators).Assembly.Location)
        End Get
    End Property

    ''' <summary>
    ''' Each spec is KIND:N:LINES[:unlisted]; the lines, split on "|", are written to the device's file.
    ''' </summary>
    Public Sub New(ParamArray specs As String())
        Directory.CreateDirectory(Dir)
        ' Mono reads the registry from here; all tests share one folder, as Mono caches the path.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "dalritix-registry"))
        File.Delete(Path.Combine(ExeFolder, "conn.txt"))
        Dim args As String = """" & Dir & """"
        For Each spec As String In specs
            Dim parts As String() = spec.Split(":"c)
            Dim dataFile As String = Path.Combine(Dir, parts(0) & parts(1) & ".txt")
            File.WriteAllText(dataFile, parts(2).Replace("|", vbLf) & vbLf)
            parts(2) = dataFile
            args &= " " & String.Join(":", parts)
        Next
        Process.Start(New ProcessStartInfo("bash", """" & Script & """ " & args) With {.UseShellExecute = False}).WaitForExit()
        Environment.CurrentDirectory = Dir
    End Sub

    ''' <summary>
    ''' The indicators is disposed with the stand-ins, so a failed test leaves no poller behind.
    ''' </summary>
    Private ind As dalritix.IO.Serial.Devices.indicators

    Public Function NewIndicators() As dalritix.IO.Serial.Devices.indicators
        ind = New dalritix.IO.Serial.Devices.indicators(
            Sub(n, tag, weight, units) Add(Data, n & "|" & tag & "|" & weight.ToString(Globalization.CultureInfo.InvariantCulture) & "|" & units),
            Sub(s) Add(Status, s),
            Sub(b)
            End Sub)
        Return ind
    End Function

    Private form As dalritix.frmMain

    ''' <summary>
    ''' A shown main form, closed (disposing its indicators) with the stand-ins.
    ''' </summary>
    Public Function NewForm() As dalritix.frmMain
        form = New dalritix.frmMain()
        form.Show()
        Return form
    End Function

    Private Sub Add(list As List(Of String), s As String)
        SyncLock list
            list.Add(s)
        End SyncLock
    End Sub

    Public Function WaitForData(count As Integer) As Boolean
        For i As Integer = 1 To 300
            SyncLock Data
                If Data.Count >= count Then Return True
            End SyncLock
            Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        If ind IsNot Nothing AndAlso ind.devList IsNot Nothing Then ind.Dispose(True) ' not yet disposed by the test
        For Each pid As String In File.ReadAllLines(Path.Combine(Dir, "devices.pid"))
            Try
                Process.GetProcessById(CInt(pid)).Kill()
            Catch ex As ArgumentException
            End Try
        Next
    End Sub
End Class
