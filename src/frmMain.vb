Imports dalritix.IO.Serial.Devices

''' <summary>
''' The main form: Connect finds the devices and starts polling them, the scans fill the grid.
''' </summary>
Public Class frmMain
    Inherits Form

    Private WithEvents btnConnect As New Button With {.Name = "btnConnect", .Text = MSG_CONNECT, .AutoSize = True}
    Private lblFlash As New Label With {.Name = "lblFlash", .Text = "*", .ForeColor = Color.Red, .AutoSize = True, .Visible = False}
    Private lblCount As New Label With {.Name = "lblCount", .AutoSize = True}
    Private lblTag As New Label With {.Name = "lblTag", .AutoSize = True}
    Private lblWeight As New Label With {.Name = "lblWeight", .AutoSize = True}
    Private grid As New DataGridView With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Private lstStatus As New ListBox With {.Name = "lstStatus", .Dock = DockStyle.Bottom, .Height = 120}

    Private m_indicators As indicators

    Public Sub New()
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        bar.Controls.AddRange(New Control() {btnConnect, lblFlash, lblCount, lblTag, lblWeight})
        Controls.AddRange(New Control() {grid, lstStatus, bar})
        Text = APP_NAME()
        Size = New Size(640, 480)
        m_indicators = New indicators(AddressOf gotData, AddressOf showStatus, AddressOf flashLED)
        grid.DataSource = m_indicators.scanTable.Clone()
    End Sub

    ' The poll timer calls these three on a pool thread: each hands its work to the form's thread.

    Private Sub gotData(ByVal nScans As Integer, ByVal Tag As String, ByVal weight As Single, ByVal units As String)
        ' The timer's thread writes scanTable, so the grid gets a copy taken here.
        Dim scans As DataTable = m_indicators.scanTable.Copy()
        BeginInvoke(New MethodInvoker(Sub()
                                          lblCount.Text = nScans.ToString()
                                          lblTag.Text = Tag
                                          lblWeight.Text = weight.ToString() & " " & units
                                          grid.DataSource = scans
                                      End Sub))
    End Sub

    Private Sub showStatus(ByVal s As String)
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
            If m_indicators.startPolling() Then btnConnect.Text = MSG_DISCONNECT
        Else
            showStatus(MSG_DISCONNECTING)
            m_indicators.stopPolling()
            btnConnect.Text = MSG_CONNECT
        End If
        btnConnect.Enabled = True
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        m_indicators.Dispose(True)
        MyBase.OnFormClosed(e)
    End Sub
End Class
