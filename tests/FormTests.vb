Imports System.Threading
Imports System.Windows.Forms

Public Class FormTests

    ''' <summary>
    ''' The search includes child controls, which it needs because the buttons sit inside the form's
    ''' FlowLayoutPanel. A name that is not found makes the (0) index throw.
    ''' </summary>
    Friend Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs the message loop so that updates queued with BeginInvoke from the poll thread are
    ''' applied. The 20 ms sleep keeps the loop from spinning.
    ''' </summary>
    Friend Shared Sub Pump(ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub ConnectFillsTheGridAndDisconnectStopsIt()
        ' Each spec is kind, port and the answers separated by "|": eight tags for the reader on
        ' port 3 and two weights for the scale on port 4.
        Using devs As New StandIns("reader:3:982 000000000001|982 000000000002|982 000000000003|982 000000000004|982 000000000005|982 000000000006|982 000000000007|982 000000000008", "scale:4:23.5 kg|30.0 kg")
            Dim form As dalritix.frmMain = devs.NewForm()
            Dim connect As Button = Find(Of Button)(form, "btnConnect")
            Dim grid As DataGridView = Find(Of DataGridView)(form, "grid")
            Dim download As Button = Find(Of Button)(form, "btnDownload")
            connect.PerformClick()
            Assert.Equal("Disconnect", connect.Text)
            Assert.False(download.Enabled)
            ' Waits up to about ten seconds for two rows, then disconnects while tags are still
            ' coming.
            For i As Integer = 1 To 100
                Pump(100)
                If grid.Rows.Count >= 2 Then Exit For
            Next
            connect.PerformClick()
            Assert.Equal("Connect", connect.Text)
            ' Pumping after the disconnect lets updates that were already queued land before the
            ' grid is read.
            Pump(1500)
            Dim rows As DataTable = CType(grid.DataSource, DataTable)
            Assert.Equal("982 000000000001", rows.Rows(0)("RFID"))
            Assert.Equal(23.5, rows.Rows(0)("Weight"))
            Assert.Equal("982 000000000002", rows.Rows(1)("RFID"))
            Assert.Equal(30.0, rows.Rows(1)("Weight"))
            ' Pumping again must leave the row count unchanged, and fewer than eight rows show
            ' that polling stopped before every tag arrived.
            Dim n As Integer = grid.Rows.Count
            Pump(1500)
            Assert.Equal(n, grid.Rows.Count)
            Assert.True(n < 8)
            ' Download comes back enabled once polling has stopped.
            Assert.True(download.Enabled)
            Assert.Contains("Connecting to indicator(s). Please wait...", Find(Of ListBox)(form, "lstStatus").Items.Cast(Of String)())
        End Using
    End Sub

End Class
