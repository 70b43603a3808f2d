Imports dalritix.IO.Serial.Devices
Imports dalritix.IO.Serial.Devices.Interfaces

''' <summary>
''' The main form: Connect finds the devices and starts polling them, the scans fill the grid.
''' Download lists a data logger's sessions through its session plug-in, which gets the form as
''' its IMessage; choosing one shows its records.
''' </summary>
Public Class frmMain
    Inherits Form
    Implements IMessage

    ''' <summary>
    ''' btnConnect's Text doubles as the connection state: btnConnect_Click compares it with
    ''' MSG_CONNECT to choose between starting and stopping polling, and btnDownload_Click sets it
    ''' back to MSG_CONNECT after its own discovery run.
    ''' </summary>
    Private WithEvents btnConnect As New Button With {.Name = "btnConnect", .Text = MSG_CONNECT, .AutoSize = True}
    ''' <summary>
    ''' Hidden at first; flashLED shows and hides it from the poll callbacks.
    ''' </summary>
    Private lblFlash As New Label With {.Name = "lblFlash", .Text = "*", .ForeColor = Color.Red, .AutoSize = True, .Visible = False}
    Private lblCount As New Label With {.Name = "lblCount", .AutoSize = True}
    Private lblTag As New Label With {.Name = "lblTag", .AutoSize = True}
    Private lblWeight As New Label With {.Name = "lblWeight", .AutoSize = True}
    ''' <summary>
    ''' The grid's DataSource is replaced, never edited: gotData swaps in a copy of the scan table,
    ''' and choosing a session swaps in that session's records.
    ''' </summary>
    Private grid As New DataGridView With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Private lstStatus As New ListBox With {.Name = "lstStatus", .Dock = DockStyle.Bottom, .Height = 120}
    Private WithEvents btnDownload As New Button With {.Name = "btnDownload", .Text = "Download", .AutoSize = True}
    Private WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .AutoSize = True, .Enabled = False}
    ''' <summary>
    ''' Items are session ids as strings, read back with CStr by the selection handler and by
    ''' Delete.
    ''' </summary>
    Private WithEvents lstSessions As New ListBox With {.Name = "lstSessions", .Dock = DockStyle.Right}

    Private m_indicators As indicators
    Private m_plugins As PlugInController
    ''' <summary>
    ''' Stays Nothing until btnDownload_Click launches a plug-in. Only listSessions adds items to
    ''' lstSessions, and only the selection handler enables btnDelete, so the handlers that use
    ''' m_session are reached after it is set.
    ''' </summary>
    Private m_session As ISession

    Public Sub New()
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        bar.Controls.AddRange(New Control() {btnConnect, btnDownload, btnDelete, lblFlash, lblCount, lblTag, lblWeight})
        Controls.AddRange(New Control() {grid, lstSessions, lstStatus, bar})
        Text = APP_NAME()
        Size = New Size(640, 480)
        ' indicators reports back through these three delegates: scan results, status lines and
        ' the new-data flash.
        m_indicators = New indicators(AddressOf gotData, AddressOf showStatus, AddressOf flashLED)
        ' Clone copies only the schema, so the grid shows its columns before the first scan
        ' arrives.
        grid.DataSource = m_indicators.scanTable.Clone()
        m_plugins = New PlugInController()
    End Sub

    ' The poll timer calls these three on a pool thread: each hands its work to the form's thread.

    Private Sub gotData(ByVal nScans As Integer, ByVal Tag As String, ByVal weight As Single, ByVal units As String)
        ' The timer's thread writes scanTable, so the grid gets a copy taken here.
        Dim scans As DataTable = m_indicators.scanTable.Copy()
        ' BeginInvoke queues the update and returns at once, so a poll tick never waits for the
        ' form's thread. The values reach the form thread through the lambda's captured variables.
        BeginInvoke(New MethodInvoker(Sub()
                                          lblCount.Text = nScans.ToString()
                                          lblTag.Text = Tag
                                          lblWeight.Text = weight.ToString() & " " & units
                                          grid.DataSource = scans
                                      End Sub))
    End Sub

    Private Sub showStatus(ByVal s As String)
        ' Adding the line and then selecting its index keeps the newest status line in view. The
        ' form's own handlers call this too, and there BeginInvoke still only queues the change,
        ' so the line appears once the current handler has returned.
        BeginInvoke(New MethodInvoker(Sub() lstStatus.SelectedIndex = lstStatus.Items.Add(s)))
    End Sub

    ' True flashes the indicator on new data; False hides it again.
    Private Sub flashLED(ByVal bFinished As Boolean)
        BeginInvoke(New MethodInvoker(Sub() lblFlash.Visible = bFinished))
    End Sub

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConnect.Click
        btnConnect.Enabled = False
        If btnConnect.Text = MSG_CONNECT Then
            showStatus(MSG_CONNECTING)
            ' If startPolling returns False the text stays MSG_CONNECT, so the next click tries to
            ' connect again and Download stays enabled.
            If m_indicators.startPolling() Then btnConnect.Text = MSG_DISCONNECT
        Else
            showStatus(MSG_DISCONNECTING)
            m_indicators.stopPolling()
            btnConnect.Text = MSG_CONNECT
        End If
        ' Download runs discovery, which must not run beside the poll ticks.
        btnDownload.Enabled = (btnConnect.Text = MSG_CONNECT)
        btnConnect.Enabled = True
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        If m_indicators.datalogger Is Nothing Then
            ' Discovery alone is wanted here, not polling.
            m_indicators.stopPolling()
            ' Resetting the text keeps the Connect button in step with polling that has just been
            ' stopped.
            btnConnect.Text = MSG_CONNECT
            ' Polling is stopped both before and after this call, so the discovery run leaves no
            ' poll timer running behind Download.
            m_indicators.startPolling(True)
            m_indicators.stopPolling()
        End If
        If m_indicators.datalogger Is Nothing Then
            StatusMessage("No data logger found!")
        ElseIf m_plugins.FindPlugin(m_indicators.datalogger.driver.name) Is Nothing Then
            StatusMessage("No session plug-in for the " & m_indicators.datalogger.driver.name)
        Else
            ' The plug-in gets this form as its IMessage, and through getSessionDevice it reaches
            ' the logger's port.
            m_session = m_plugins.LaunchPlugIn(m_indicators.datalogger.driver.name, Me)
            listSessions()
        End If
    End Sub

    ''' <summary>
    ''' Each call rebuilds the list from the logger and disables Delete until a new session is
    ''' chosen. For example, records for S1, S1 and S2 give the two items S1 and S2, and the message
    ''' "2 sessions.".
    ''' </summary>
    Private Sub listSessions()
        Dim count As Integer
        lstSessions.Items.Clear()
        btnDelete.Enabled = False
        ' Every session call is wrapped in connect and disConnect, so the port is not held open
        ' between clicks.
        If m_session.connect() Then
            Dim sessions As struct_SessionObj() = m_session.listSessions(count)
            ' count, not the array's length, sets how many ids are listed.
            For i As Integer = 0 To count - 1
                lstSessions.Items.Add(sessions(i).id)
            Next
            m_session.disConnect()
        End If
        ' When connect fails, count keeps its default of 0 and the message reads "0 sessions.".
        StatusMessage(count.ToString() & " sessions.")
    End Sub

    Private Sub lstSessions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSessions.SelectedIndexChanged
        ' Clearing the list in listSessions can raise this event with nothing selected; the early
        ' return covers that case.
        If lstSessions.SelectedItem Is Nothing Then Return
        Dim id As String = CStr(lstSessions.SelectedItem)
        ' A new dsSession each time means the grid shows only the chosen session's records. If
        ' connect fails, the grid shows an empty table.
        Dim ds As New dsSession
        If m_session.connect() Then
            m_session.getSessionRecords(id, ds)
            m_session.disConnect()
        End If
        grid.DataSource = ds.SessionRecord
        ' Whether Delete is offered for a session is left to the plug-in.
        btnDelete.Enabled = m_session.canClearSession(id)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim id As String = CStr(lstSessions.SelectedItem)
        ' id is Nothing when no session is selected.
        If id Is Nothing OrElse Not m_session.canClearSession(id) Then Return
        If m_session.connect() Then
            m_session.clearSession(id)
            m_session.disConnect()
        End If
        ' Rebuilding the list after the clear also disables Delete until something is selected
        ' again.
        listSessions()
    End Sub

    ' IMessage, for the session plug-ins

    Public Sub StatusMessage(ByVal msg As String) Implements IMessage.StatusMessage
        showStatus(msg)
    End Sub

    ''' <summary>
    ''' Handed to the plug-ins through IMessage, so they work on the same button the form uses.
    ''' </summary>
    Public ReadOnly Property buttonDownload() As Button Implements IMessage.buttonDownload
        Get
            Return btnDownload
        End Get
    End Property

    Public ReadOnly Property buttonDelete() As Button Implements IMessage.buttonDelete
        Get
            Return btnDelete
        End Get
    End Property

    ''' <summary>
    ''' Gives the plug-ins the controller's plug-in table.
    ''' </summary>
    Public Function getPluginList() As Hashtable Implements IMessage.getPluginList
        Return m_plugins.pluginList
    End Function

    ''' <summary>
    ''' Nothing until a Download's discovery has found a logger.
    ''' </summary>
    Public Function getSessionDevice() As commport Implements IMessage.getSessionDevice
        Return m_indicators.datalogger
    End Function

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' indicators is disposed before the base close runs. IndicatorsTests shows that
        ' Dispose(True) closes the ports that stopPolling leaves open.
        m_indicators.Dispose(True)
        MyBase.OnFormClosed(e)
    End Sub
End Class
