Namespace LogViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMain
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmMain))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSaveXls = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnResult = New System.Windows.Forms.Button()
        Me.btnNextYear = New System.Windows.Forms.Button()
        Me.btnNowYear = New System.Windows.Forms.Button()
        Me.btnPrevYear = New System.Windows.Forms.Button()
        Me.btnNextMonth = New System.Windows.Forms.Button()
        Me.btnNowMonth = New System.Windows.Forms.Button()
        Me.btnPrevMonth = New System.Windows.Forms.Button()
        Me.btnNextDay = New System.Windows.Forms.Button()
        Me.btnToday = New System.Windows.Forms.Button()
        Me.btnPrevDay = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtEnd = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtStart = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblDbPath2 = New System.Windows.Forms.Label()
        Me.lnkSvrconfig = New System.Windows.Forms.LinkLabel()
        Me.panSize = New System.Windows.Forms.Panel()
        Me.grdResult = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.panSize.SuspendLayout()
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSaveXls)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.btnResult)
        Me.Panel1.Controls.Add(Me.btnNextYear)
        Me.Panel1.Controls.Add(Me.btnNowYear)
        Me.Panel1.Controls.Add(Me.btnPrevYear)
        Me.Panel1.Controls.Add(Me.btnNextMonth)
        Me.Panel1.Controls.Add(Me.btnNowMonth)
        Me.Panel1.Controls.Add(Me.btnPrevMonth)
        Me.Panel1.Controls.Add(Me.btnNextDay)
        Me.Panel1.Controls.Add(Me.btnToday)
        Me.Panel1.Controls.Add(Me.btnPrevDay)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.dtEnd)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.dtStart)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1155, 93)
        Me.Panel1.TabIndex = 0
        '
        'btnSaveXls
        '
        Me.btnSaveXls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveXls.Location = New System.Drawing.Point(876, 21)
        Me.btnSaveXls.Name = "btnSaveXls"
        Me.btnSaveXls.Size = New System.Drawing.Size(106, 52)
        Me.btnSaveXls.TabIndex = 45
        Me.btnSaveXls.Text = "내보내기"
        Me.btnSaveXls.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Location = New System.Drawing.Point(1051, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(104, 93)
        Me.btnExit.TabIndex = 44
        Me.btnExit.Text = "닫기(Esc)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnResult
        '
        Me.btnResult.Location = New System.Drawing.Point(450, 21)
        Me.btnResult.Name = "btnResult"
        Me.btnResult.Size = New System.Drawing.Size(106, 52)
        Me.btnResult.TabIndex = 41
        Me.btnResult.Text = "조회 시작(F5)"
        Me.btnResult.UseVisualStyleBackColor = True
        '
        'btnNextYear
        '
        Me.btnNextYear.Location = New System.Drawing.Point(393, 61)
        Me.btnNextYear.Name = "btnNextYear"
        Me.btnNextYear.Size = New System.Drawing.Size(52, 27)
        Me.btnNextYear.TabIndex = 40
        Me.btnNextYear.Text = "익년"
        Me.btnNextYear.UseVisualStyleBackColor = True
        '
        'btnNowYear
        '
        Me.btnNowYear.Location = New System.Drawing.Point(341, 61)
        Me.btnNowYear.Name = "btnNowYear"
        Me.btnNowYear.Size = New System.Drawing.Size(52, 27)
        Me.btnNowYear.TabIndex = 39
        Me.btnNowYear.Text = "금년"
        Me.btnNowYear.UseVisualStyleBackColor = True
        '
        'btnPrevYear
        '
        Me.btnPrevYear.Location = New System.Drawing.Point(289, 61)
        Me.btnPrevYear.Name = "btnPrevYear"
        Me.btnPrevYear.Size = New System.Drawing.Size(52, 27)
        Me.btnPrevYear.TabIndex = 38
        Me.btnPrevYear.Text = "전년"
        Me.btnPrevYear.UseVisualStyleBackColor = True
        '
        'btnNextMonth
        '
        Me.btnNextMonth.Location = New System.Drawing.Point(393, 34)
        Me.btnNextMonth.Name = "btnNextMonth"
        Me.btnNextMonth.Size = New System.Drawing.Size(52, 27)
        Me.btnNextMonth.TabIndex = 37
        Me.btnNextMonth.Text = "익월"
        Me.btnNextMonth.UseVisualStyleBackColor = True
        '
        'btnNowMonth
        '
        Me.btnNowMonth.Location = New System.Drawing.Point(341, 34)
        Me.btnNowMonth.Name = "btnNowMonth"
        Me.btnNowMonth.Size = New System.Drawing.Size(52, 27)
        Me.btnNowMonth.TabIndex = 36
        Me.btnNowMonth.Text = "금월"
        Me.btnNowMonth.UseVisualStyleBackColor = True
        '
        'btnPrevMonth
        '
        Me.btnPrevMonth.Location = New System.Drawing.Point(289, 34)
        Me.btnPrevMonth.Name = "btnPrevMonth"
        Me.btnPrevMonth.Size = New System.Drawing.Size(52, 27)
        Me.btnPrevMonth.TabIndex = 35
        Me.btnPrevMonth.Text = "전월"
        Me.btnPrevMonth.UseVisualStyleBackColor = True
        '
        'btnNextDay
        '
        Me.btnNextDay.Location = New System.Drawing.Point(393, 7)
        Me.btnNextDay.Name = "btnNextDay"
        Me.btnNextDay.Size = New System.Drawing.Size(52, 27)
        Me.btnNextDay.TabIndex = 34
        Me.btnNextDay.Text = "익일"
        Me.btnNextDay.UseVisualStyleBackColor = True
        '
        'btnToday
        '
        Me.btnToday.Location = New System.Drawing.Point(341, 7)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Size = New System.Drawing.Size(52, 27)
        Me.btnToday.TabIndex = 33
        Me.btnToday.Text = "금일"
        Me.btnToday.UseVisualStyleBackColor = True
        '
        'btnPrevDay
        '
        Me.btnPrevDay.Location = New System.Drawing.Point(289, 7)
        Me.btnPrevDay.Name = "btnPrevDay"
        Me.btnPrevDay.Size = New System.Drawing.Size(52, 27)
        Me.btnPrevDay.TabIndex = 32
        Me.btnPrevDay.Text = "전일"
        Me.btnPrevDay.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(61, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "종료일"
        '
        'dtEnd
        '
        Me.dtEnd.Location = New System.Drawing.Point(108, 37)
        Me.dtEnd.Name = "dtEnd"
        Me.dtEnd.Size = New System.Drawing.Size(175, 21)
        Me.dtEnd.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(61, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "시작일"
        '
        'dtStart
        '
        Me.dtStart.Location = New System.Drawing.Point(108, 10)
        Me.dtStart.Name = "dtStart"
        Me.dtStart.Size = New System.Drawing.Size(175, 21)
        Me.dtStart.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "조회기간"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblDbPath2)
        Me.Panel4.Controls.Add(Me.lnkSvrconfig)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 581)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1155, 41)
        Me.Panel4.TabIndex = 3
        '
        'lblDbPath2
        '
        Me.lblDbPath2.AutoSize = True
        Me.lblDbPath2.Location = New System.Drawing.Point(104, 16)
        Me.lblDbPath2.Name = "lblDbPath2"
        Me.lblDbPath2.Size = New System.Drawing.Size(105, 12)
        Me.lblDbPath2.TabIndex = 48
        Me.lblDbPath2.Text = "현재 DB 경로 없음"
        '
        'lnkSvrconfig
        '
        Me.lnkSvrconfig.AutoSize = True
        Me.lnkSvrconfig.Location = New System.Drawing.Point(25, 16)
        Me.lnkSvrconfig.Name = "lnkSvrconfig"
        Me.lnkSvrconfig.Size = New System.Drawing.Size(53, 12)
        Me.lnkSvrconfig.TabIndex = 47
        Me.lnkSvrconfig.TabStop = True
        Me.lnkSvrconfig.Text = "서버설정"
        '
        'panSize
        '
        Me.panSize.Controls.Add(Me.grdResult)
        Me.panSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panSize.Location = New System.Drawing.Point(0, 93)
        Me.panSize.Name = "panSize"
        Me.panSize.Size = New System.Drawing.Size(1155, 488)
        Me.panSize.TabIndex = 4
        '
        'grdResult
        '
        Me.grdResult.AllowEditing = False
        Me.grdResult.AllowFiltering = True
        Me.grdResult.AutoResize = True
        Me.grdResult.ColumnInfo = "10,1,0,0,0,100,Columns:"
        Me.grdResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResult.ExtendLastCol = True
        Me.grdResult.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Heavy
        Me.grdResult.Language = C1.Util.Localization.Language.Korean
        Me.grdResult.Location = New System.Drawing.Point(0, 0)
        Me.grdResult.Name = "grdResult"
        Me.grdResult.Rows.Count = 1
        Me.grdResult.Rows.DefaultSize = 20
        Me.grdResult.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdResult.Size = New System.Drawing.Size(1155, 488)
        Me.grdResult.TabIndex = 1
        '
        'fmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1155, 622)
        Me.Controls.Add(Me.panSize)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "로그뷰어"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.panSize.ResumeLayout(False)
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents panSize As System.Windows.Forms.Panel
    Friend WithEvents grdResult As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnResult As System.Windows.Forms.Button
    Friend WithEvents btnNextYear As System.Windows.Forms.Button
    Friend WithEvents btnNowYear As System.Windows.Forms.Button
    Friend WithEvents btnPrevYear As System.Windows.Forms.Button
    Friend WithEvents btnNextMonth As System.Windows.Forms.Button
    Friend WithEvents btnNowMonth As System.Windows.Forms.Button
    Friend WithEvents btnPrevMonth As System.Windows.Forms.Button
    Friend WithEvents btnNextDay As System.Windows.Forms.Button
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents btnPrevDay As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSaveXls As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lnkSvrconfig As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDbPath2 As System.Windows.Forms.Label

End Class
End Namespace
