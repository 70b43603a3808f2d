Imports System.Windows.Forms
Imports dalritix.IO.Serial.Devices.Interfaces

''' <summary>
''' PlugInController looks for plug-ins beside the running executable, which in a test run is the
''' test host: the stand-in plug-in is put there for these tests.
''' </summary>
Public Class PluginBesideHost
    Implements IDisposable

    ''' <summary>
    ''' In a test run, ExecutablePath points into the test host's folder, not the program's.
    ''' </summary>
    Private ReadOnly dll As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "LoggerSession.dll")

    Public Sub New()
        ' Overwrite is on, so a copy left by an earlier run does not stop the fixture.
        File.Copy(Path.Combine(StandIns.ExeFolder, "LoggerSession.dll"), dll, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(dll)
    End Sub
End Class

''' <summary>
''' xUnit creates one PluginBesideHost for the whole class and disposes it afterwards, so the dll
''' stays beside the host for every test here.
''' </summary>
Public Class SessionTests
    Implements IClassFixture(Of PluginBesideHost)

    Private Shared Function Sessions(form As Form) As String()
        Return FormTests.Find(Of ListBox)(form, "lstSessions").Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub LoadPlugInsFindsThePluginAndLaunchesItsSession()
        Using form As New dalritix.frmMain()
            Dim plugins As New PlugInController()
            ' The lowercase name with a trailing space still finds the plug-in.
            Assert.Equal(IDevice.eDev.datalogger, plugins.FindPlugin("data logger ").type)
            ' The form is passed as the plug-in's IMessage, as btnDownload_Click does.
            Dim session As ISession = plugins.LaunchPlugIn("Data Logger", form)
            Assert.Equal("LoggerSession", session.GetType().Name)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadShowsOneSessionAtATimeAndDeleteEmptiesTheLogger()
        ' One logger on port 5 holding three records. The second record has spaces around its
        ' fields to check that they are trimmed.
        Using devs As New StandIns("logger:5:S1,982 000000000001,23.5|S1, 982 000000000002, 30|S2,982 000000000003,41.5")
            Dim form As dalritix.frmMain = devs.NewForm()
            Dim list As ListBox = FormTests.Find(Of ListBox)(form, "lstSessions")
            Dim grid As DataGridView = FormTests.Find(Of DataGridView)(form, "grid")
            FormTests.Find(Of Button)(form, "btnDownload").PerformClick()
            ' The two S1 records become one entry, and the entries keep the order in which they
            ' first appear.
            Assert.Equal(New String() {"S1", "S2"}, Sessions(form))

            ' Setting SelectedIndex runs the selection handler at once, so the grid already shows
            ' the new records on the next line.
            list.SelectedIndex = 0
            Dim rows As DataTable = CType(grid.DataSource, DataTable)
            Assert.Equal(2, rows.Rows.Count)
            ' The record's padded fields come back trimmed.
            Assert.Equal("982 000000000002", rows.Rows(1)("RFID"))
            Assert.Equal(30.0, rows.Rows(1)("Weight"))
            list.SelectedIndex = 1
            rows = CType(grid.DataSource, DataTable)
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("S2", rows.Rows(0)("SessionName"))
            Assert.Equal(41.5, rows.Rows(0)("Weight"))

            FormTests.Find(Of Button)(form, "btnDelete").PerformClick()
            Assert.Empty(Sessions(form))
            FormTests.Find(Of Button)(form, "btnDownload").PerformClick()
            Assert.Empty(Sessions(form))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadWithoutALoggerSaysSo()
        Using devs As New StandIns("reader:3:")
            Dim form As dalritix.frmMain = devs.NewForm()
            FormTests.Find(Of Button)(form, "btnDownload").PerformClick()
            ' The status line is added through BeginInvoke, so the queue must be pumped before it
            ' is read.
            FormTests.Pump(300)
            Assert.Contains("No data logger found!", FormTests.Find(Of ListBox)(form, "lstStatus").Items.Cast(Of String)())
        End Using
    End Sub

End Class
