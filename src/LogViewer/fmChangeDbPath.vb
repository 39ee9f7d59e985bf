' Dialog that loads the stored database host and port from the registry into text boxes, lets the
' user edit them or fill in a preset by clicking a label, and writes both back on save. Save is
' refused while the host is blank, and Cancel closes without writing anything.
Namespace LogViewer
Public Class fmChangeDbPath

    Private Sub fmChangeDbPath_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        txtChangeDbPath.Focus()
    End Sub

    Private Sub fmChangeDbPath_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The instance is disposed once closed, so it cannot be shown again and a new one is
        ' needed.
        Me.Dispose()
    End Sub

    Private Sub fmChangeDbPath_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblCurrentDbPath.Text = Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, "None")
        txtChangeDbPath.Text = lblCurrentDbPath.Text
        txtChangeDbPort.Text = Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, "")
        txtChangeDbPath.Focus()
        ' Selecting the loaded host means typing replaces it.
        txtChangeDbPath.SelectAll()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Only the host is required; a blank port is stored as an empty string.
        If Trim(txtChangeDbPath.Text) = "" Then
            MessageBox.Show("경로를 입력하세요.", "필수입력오류", MessageBoxButtons.OK)
            Exit Sub
        End If
        Call Reg_Set_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, Trim(txtChangeDbPath.Text))
        Call Reg_Set_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, Trim(txtChangeDbPort.Text))
        Me.Close()
    End Sub

    Private Sub lblTestServer_Click(sender As Object, e As EventArgs) Handles lblTestServer.Click
        txtChangeDbPath.Text = "localhost"
        txtChangeDbPort.Text = ""
        btnSave.Focus()
    End Sub

    Private Sub lblAlps21Server_Click(sender As Object, e As EventArgs) Handles lblAlps21Server.Click
        ' The port box is left as it is, unlike the other preset, which clears it.
        txtChangeDbPath.Text = "customer-server.example"
        btnSave.Focus()
    End Sub
End Class
End Namespace
