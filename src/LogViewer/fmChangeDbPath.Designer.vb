Namespace LogViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmChangeDbPath
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하거나 코드 편집기를 사용하십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCurrentDbPath = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtChangeDbPath = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTestServer = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAlps21Server = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtChangeDbPort = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Location = New System.Drawing.Point(55, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "현재경로"
        '
        'lblCurrentDbPath
        '
        Me.lblCurrentDbPath.AutoSize = True
        Me.lblCurrentDbPath.Location = New System.Drawing.Point(111, 60)
        Me.lblCurrentDbPath.Name = "lblCurrentDbPath"
        Me.lblCurrentDbPath.Size = New System.Drawing.Size(42, 12)
        Me.lblCurrentDbPath.TabIndex = 1
        Me.lblCurrentDbPath.Text = "Label2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(63, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "새 경로"
        '
        'txtChangeDbPath
        '
        Me.txtChangeDbPath.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.txtChangeDbPath.Location = New System.Drawing.Point(113, 78)
        Me.txtChangeDbPath.MaxLength = 50
        Me.txtChangeDbPath.Name = "txtChangeDbPath"
        Me.txtChangeDbPath.Size = New System.Drawing.Size(256, 21)
        Me.txtChangeDbPath.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(113, 154)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(139, 32)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "저장"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(258, 154)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(111, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "취소(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblTestServer
        '
        Me.lblTestServer.AutoSize = True
        Me.lblTestServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTestServer.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblTestServer.Location = New System.Drawing.Point(292, 8)
        Me.lblTestServer.Name = "lblTestServer"
        Me.lblTestServer.Size = New System.Drawing.Size(105, 12)
        Me.lblTestServer.TabIndex = 6
        Me.lblTestServer.Text = "테스트서버 주소로"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Location = New System.Drawing.Point(64, 194)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(298, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "경로가 IP Address 이거나 Localhost는 1433포트 사용"
        Me.Label2.Visible = False
        '
        'lblAlps21Server
        '
        Me.lblAlps21Server.AutoSize = True
        Me.lblAlps21Server.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAlps21Server.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblAlps21Server.Location = New System.Drawing.Point(292, 29)
        Me.lblAlps21Server.Name = "lblAlps21Server"
        Me.lblAlps21Server.Size = New System.Drawing.Size(129, 12)
        Me.lblAlps21Server.TabIndex = 8
        Me.lblAlps21Server.Text = "고객서버 주소로"
        Me.lblAlps21Server.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Location = New System.Drawing.Point(111, 201)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(284, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "경로가 URL이면 공유기  49512 -> 1433  포트포워딩"
        Me.Label4.Visible = False
        '
        'txtChangeDbPort
        '
        Me.txtChangeDbPort.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.txtChangeDbPort.Location = New System.Drawing.Point(113, 112)
        Me.txtChangeDbPort.MaxLength = 50
        Me.txtChangeDbPort.Name = "txtChangeDbPort"
        Me.txtChangeDbPort.Size = New System.Drawing.Size(86, 21)
        Me.txtChangeDbPort.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(79, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "포트"
        '
        'fmChangeDbPath
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(429, 209)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtChangeDbPort)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblAlps21Server)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTestServer)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtChangeDbPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCurrentDbPath)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "fmChangeDbPath"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "데이타베이스 경로 변경"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentDbPath As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtChangeDbPath As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTestServer As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAlps21Server As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChangeDbPort As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
