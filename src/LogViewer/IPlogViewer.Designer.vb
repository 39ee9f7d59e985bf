Namespace LogViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IPlogViewer
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Bdetails = New System.Windows.Forms.Button()
        Me.Bfinish = New System.Windows.Forms.Button()
        Me.Listcount = New System.Windows.Forms.ListBox()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Graph1 = New System.Windows.Forms.TabPage()
        Me.Chartday = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Combday = New System.Windows.Forms.ComboBox()
        Me.Combmonth = New System.Windows.Forms.ComboBox()
        Me.Display = New System.Windows.Forms.Button()
        Me.Combyear = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckHSAO = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Textafter = New System.Windows.Forms.TextBox()
        Me.Textbefore = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Labeltime = New System.Windows.Forms.Label()
        Me.Listtourl = New System.Windows.Forms.ListBox()
        Me.Listip = New System.Windows.Forms.ListBox()
        Me.Ltourl = New System.Windows.Forms.Label()
        Me.Listre1 = New System.Windows.Forms.ListBox()
        Me.Lipaddres = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Bsave = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Bbefolder = New System.Windows.Forms.Button()
        Me.textBefolder = New System.Windows.Forms.TextBox()
        Me.Textsave1 = New System.Windows.Forms.TextBox()
        Me.TextIP1 = New System.Windows.Forms.TextBox()
        Me.TextIP4 = New System.Windows.Forms.TextBox()
        Me.TextIP3 = New System.Windows.Forms.TextBox()
        Me.TextIP2 = New System.Windows.Forms.TextBox()
        Me.TextExt1 = New System.Windows.Forms.TextBox()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Graph1.SuspendLayout()
        CType(Me.Chartday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bdetails
        '
        Me.Bdetails.Location = New System.Drawing.Point(16, 427)
        Me.Bdetails.Name = "Bdetails"
        Me.Bdetails.Size = New System.Drawing.Size(66, 30)
        Me.Bdetails.TabIndex = 5
        Me.Bdetails.Text = "ReList"
        Me.Bdetails.UseVisualStyleBackColor = True
        '
        'Bfinish
        '
        Me.Bfinish.Location = New System.Drawing.Point(88, 426)
        Me.Bfinish.Name = "Bfinish"
        Me.Bfinish.Size = New System.Drawing.Size(75, 31)
        Me.Bfinish.TabIndex = 6
        Me.Bfinish.Text = "Finish"
        Me.Bfinish.UseVisualStyleBackColor = True
        '
        'Listcount
        '
        Me.Listcount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Listcount.FormattingEnabled = True
        Me.Listcount.ItemHeight = 15
        Me.Listcount.Location = New System.Drawing.Point(177, 427)
        Me.Listcount.Margin = New System.Windows.Forms.Padding(4)
        Me.Listcount.Name = "Listcount"
        Me.Listcount.Size = New System.Drawing.Size(577, 32)
        Me.Listcount.TabIndex = 12
        '
        'Chart2
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart2.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend1)
        Me.Chart2.Location = New System.Drawing.Point(391, 29)
        Me.Chart2.Name = "Chart2"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart2.Series.Add(Series1)
        Me.Chart2.Size = New System.Drawing.Size(300, 300)
        Me.Chart2.TabIndex = 1
        Me.Chart2.Text = "Chart2"
        '
        'Chart1
        '
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(24, 6)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(300, 300)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'Graph1
        '
        Me.Graph1.Controls.Add(Me.Chartday)
        Me.Graph1.Location = New System.Drawing.Point(4, 24)
        Me.Graph1.Name = "Graph1"
        Me.Graph1.Padding = New System.Windows.Forms.Padding(3)
        Me.Graph1.Size = New System.Drawing.Size(791, 380)
        Me.Graph1.TabIndex = 5
        Me.Graph1.Text = "Graph"
        Me.Graph1.UseVisualStyleBackColor = True
        '
        'Chartday
        '
        ChartArea3.Name = "ChartArea1"
        Me.Chartday.ChartAreas.Add(ChartArea3)
        Legend3.Name = "Legend1"
        Me.Chartday.Legends.Add(Legend3)
        Me.Chartday.Location = New System.Drawing.Point(9, 6)
        Me.Chartday.Name = "Chartday"
        Series3.ChartArea = "ChartArea1"
        Series3.Legend = "Legend1"
        Series3.Name = "Series1"
        Me.Chartday.Series.Add(Series3)
        Me.Chartday.Size = New System.Drawing.Size(300, 300)
        Me.Chartday.TabIndex = 1
        Me.Chartday.Text = "Chartday"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(791, 380)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TopPage"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Combday)
        Me.Panel3.Controls.Add(Me.Combmonth)
        Me.Panel3.Controls.Add(Me.Display)
        Me.Panel3.Controls.Add(Me.Combyear)
        Me.Panel3.Location = New System.Drawing.Point(6, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(399, 73)
        Me.Panel3.TabIndex = 27
        '
        'Combday
        '
        Me.Combday.FormattingEnabled = True
        Me.Combday.Location = New System.Drawing.Point(216, 13)
        Me.Combday.Name = "Combday"
        Me.Combday.Size = New System.Drawing.Size(56, 23)
        Me.Combday.TabIndex = 14
        '
        'Combmonth
        '
        Me.Combmonth.FormattingEnabled = True
        Me.Combmonth.Location = New System.Drawing.Point(135, 13)
        Me.Combmonth.Name = "Combmonth"
        Me.Combmonth.Size = New System.Drawing.Size(75, 23)
        Me.Combmonth.TabIndex = 13
        '
        'Display
        '
        Me.Display.Location = New System.Drawing.Point(287, 13)
        Me.Display.Margin = New System.Windows.Forms.Padding(4)
        Me.Display.Name = "Display"
        Me.Display.Size = New System.Drawing.Size(100, 29)
        Me.Display.TabIndex = 1
        Me.Display.Text = "Display"
        Me.Display.UseVisualStyleBackColor = True
        '
        'Combyear
        '
        Me.Combyear.FormattingEnabled = True
        Me.Combyear.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Combyear.Location = New System.Drawing.Point(7, 13)
        Me.Combyear.Margin = New System.Windows.Forms.Padding(4)
        Me.Combyear.Name = "Combyear"
        Me.Combyear.Size = New System.Drawing.Size(121, 23)
        Me.Combyear.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.CheckHSAO)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.Textafter)
        Me.Panel1.Controls.Add(Me.Textbefore)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(522, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(263, 76)
        Me.Panel1.TabIndex = 26
        '
        'CheckHSAO
        '
        Me.CheckHSAO.AutoSize = True
        Me.CheckHSAO.Checked = True
        Me.CheckHSAO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckHSAO.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckHSAO.Location = New System.Drawing.Point(3, 46)
        Me.CheckHSAO.Name = "CheckHSAO"
        Me.CheckHSAO.Size = New System.Drawing.Size(194, 19)
        Me.CheckHSAO.TabIndex = 29
        Me.CheckHSAO.Text = "HomeSeverAcsessOnly"
        Me.CheckHSAO.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(233, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "時"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(3, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(96, 19)
        Me.CheckBox1.TabIndex = 28
        Me.CheckBox1.Text = "TimeLimit"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Textafter
        '
        Me.Textafter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Textafter.Location = New System.Drawing.Point(189, 18)
        Me.Textafter.Name = "Textafter"
        Me.Textafter.Size = New System.Drawing.Size(38, 22)
        Me.Textafter.TabIndex = 26
        '
        'Textbefore
        '
        Me.Textbefore.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Textbefore.Location = New System.Drawing.Point(96, 18)
        Me.Textbefore.Name = "Textbefore"
        Me.Textbefore.Size = New System.Drawing.Size(38, 22)
        Me.Textbefore.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(168, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 15)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(140, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 15)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "時"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.PaleGreen
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Labeltime)
        Me.Panel2.Controls.Add(Me.Listtourl)
        Me.Panel2.Controls.Add(Me.Listip)
        Me.Panel2.Controls.Add(Me.Ltourl)
        Me.Panel2.Controls.Add(Me.Listre1)
        Me.Panel2.Controls.Add(Me.Lipaddres)
        Me.Panel2.Location = New System.Drawing.Point(2, 91)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(781, 268)
        Me.Panel2.TabIndex = 25
        '
        'Labeltime
        '
        Me.Labeltime.AutoSize = True
        Me.Labeltime.BackColor = System.Drawing.Color.White
        Me.Labeltime.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Labeltime.Location = New System.Drawing.Point(4, 23)
        Me.Labeltime.Name = "Labeltime"
        Me.Labeltime.Size = New System.Drawing.Size(118, 19)
        Me.Labeltime.TabIndex = 15
        Me.Labeltime.Text = "AccessTime"
        '
        'Listtourl
        '
        Me.Listtourl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Listtourl.FormattingEnabled = True
        Me.Listtourl.ItemHeight = 15
        Me.Listtourl.Location = New System.Drawing.Point(484, 46)
        Me.Listtourl.Margin = New System.Windows.Forms.Padding(4)
        Me.Listtourl.Name = "Listtourl"
        Me.Listtourl.Size = New System.Drawing.Size(279, 212)
        Me.Listtourl.TabIndex = 11
        '
        'Listip
        '
        Me.Listip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Listip.FormattingEnabled = True
        Me.Listip.ItemHeight = 15
        Me.Listip.Location = New System.Drawing.Point(170, 46)
        Me.Listip.Margin = New System.Windows.Forms.Padding(4)
        Me.Listip.Name = "Listip"
        Me.Listip.Size = New System.Drawing.Size(306, 212)
        Me.Listip.TabIndex = 10
        '
        'Ltourl
        '
        Me.Ltourl.BackColor = System.Drawing.Color.White
        Me.Ltourl.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ltourl.Location = New System.Drawing.Point(480, 22)
        Me.Ltourl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ltourl.Name = "Ltourl"
        Me.Ltourl.Size = New System.Drawing.Size(71, 20)
        Me.Ltourl.TabIndex = 8
        Me.Ltourl.Text = "ToURL"
        '
        'Listre1
        '
        Me.Listre1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Listre1.FormattingEnabled = True
        Me.Listre1.ItemHeight = 15
        Me.Listre1.Location = New System.Drawing.Point(10, 46)
        Me.Listre1.Margin = New System.Windows.Forms.Padding(4)
        Me.Listre1.Name = "Listre1"
        Me.Listre1.Size = New System.Drawing.Size(152, 212)
        Me.Listre1.TabIndex = 3
        '
        'Lipaddres
        '
        Me.Lipaddres.BackColor = System.Drawing.Color.White
        Me.Lipaddres.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lipaddres.Location = New System.Drawing.Point(166, 22)
        Me.Lipaddres.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lipaddres.Name = "Lipaddres"
        Me.Lipaddres.Size = New System.Drawing.Size(95, 20)
        Me.Lipaddres.TabIndex = 2
        Me.Lipaddres.Text = "IPaddres"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.Graph1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(-1, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(799, 408)
        Me.TabControl1.TabIndex = 26
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Panel5)
        Me.TabPage2.Controls.Add(Me.Bsave)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(791, 380)
        Me.TabPage2.TabIndex = 6
        Me.TabPage2.Text = "Custom"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.TextExt1)
        Me.Panel5.Controls.Add(Me.TextIP2)
        Me.Panel5.Controls.Add(Me.TextIP3)
        Me.Panel5.Controls.Add(Me.TextIP4)
        Me.Panel5.Controls.Add(Me.TextIP1)
        Me.Panel5.Controls.Add(Me.Label11)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.Label8)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Location = New System.Drawing.Point(13, 92)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(398, 133)
        Me.Panel5.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(106, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 15)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "FileName."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(11, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 15)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Extension"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(301, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 15)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(11, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 15)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "LAN ServerAddres"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(251, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 15)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(201, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "."
        '
        'Bsave
        '
        Me.Bsave.Location = New System.Drawing.Point(6, 351)
        Me.Bsave.Name = "Bsave"
        Me.Bsave.Size = New System.Drawing.Size(75, 23)
        Me.Bsave.TabIndex = 5
        Me.Bsave.Text = "Save"
        Me.Bsave.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.Textsave1)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Bbefolder)
        Me.Panel4.Controls.Add(Me.textBefolder)
        Me.Panel4.Location = New System.Drawing.Point(13, 6)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(398, 68)
        Me.Panel4.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "SaveFolderName"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "LogFolder"
        '
        'Bbefolder
        '
        Me.Bbefolder.Location = New System.Drawing.Point(256, 3)
        Me.Bbefolder.Name = "Bbefolder"
        Me.Bbefolder.Size = New System.Drawing.Size(117, 23)
        Me.Bbefolder.TabIndex = 0
        Me.Bbefolder.Text = "SelectFolder"
        Me.Bbefolder.UseVisualStyleBackColor = True
        '
        'textBefolder
        '
        Me.textBefolder.Location = New System.Drawing.Point(87, 4)
        Me.textBefolder.Name = "textBefolder"
        Me.textBefolder.Size = New System.Drawing.Size(163, 22)
        Me.textBefolder.TabIndex = 1
        '
        'Textsave1
        '
        Me.Textsave1.Location = New System.Drawing.Point(136, 35)
        Me.Textsave1.Name = "Textsave1"
        Me.Textsave1.Size = New System.Drawing.Size(100, 22)
        Me.Textsave1.TabIndex = 12
        '
        'TextIP1
        '
        Me.TextIP1.Location = New System.Drawing.Point(163, 16)
        Me.TextIP1.Name = "TextIP1"
        Me.TextIP1.Size = New System.Drawing.Size(36, 22)
        Me.TextIP1.TabIndex = 11
        '
        'TextIP4
        '
        Me.TextIP4.Location = New System.Drawing.Point(313, 16)
        Me.TextIP4.Name = "TextIP4"
        Me.TextIP4.Size = New System.Drawing.Size(36, 22)
        Me.TextIP4.TabIndex = 12
        '
        'TextIP3
        '
        Me.TextIP3.Location = New System.Drawing.Point(262, 16)
        Me.TextIP3.Name = "TextIP3"
        Me.TextIP3.Size = New System.Drawing.Size(36, 22)
        Me.TextIP3.TabIndex = 13
        '
        'TextIP2
        '
        Me.TextIP2.Location = New System.Drawing.Point(212, 16)
        Me.TextIP2.Name = "TextIP2"
        Me.TextIP2.Size = New System.Drawing.Size(36, 22)
        Me.TextIP2.TabIndex = 14
        '
        'TextExt1
        '
        Me.TextExt1.Location = New System.Drawing.Point(99, 50)
        Me.TextExt1.Name = "TextExt1"
        Me.TextExt1.Size = New System.Drawing.Size(100, 22)
        Me.TextExt1.TabIndex = 15
        '
        'IPlogViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 460)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Listcount)
        Me.Controls.Add(Me.Bfinish)
        Me.Controls.Add(Me.Bdetails)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "IPlogViewer"
        Me.Text = "IPlogViewer"
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Graph1.ResumeLayout(False)
        CType(Me.Chartday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Bdetails As System.Windows.Forms.Button
    Friend WithEvents Bfinish As System.Windows.Forms.Button
    Friend WithEvents Listcount As System.Windows.Forms.ListBox
    Friend WithEvents Chart2 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Graph1 As System.Windows.Forms.TabPage
    Friend WithEvents Chartday As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Combday As System.Windows.Forms.ComboBox
    Friend WithEvents Combmonth As System.Windows.Forms.ComboBox
    Friend WithEvents Display As System.Windows.Forms.Button
    Friend WithEvents Combyear As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckHSAO As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Textafter As System.Windows.Forms.TextBox
    Friend WithEvents Textbefore As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Labeltime As System.Windows.Forms.Label
    Friend WithEvents Listtourl As System.Windows.Forms.ListBox
    Friend WithEvents Listip As System.Windows.Forms.ListBox
    Friend WithEvents Ltourl As System.Windows.Forms.Label
    Friend WithEvents Listre1 As System.Windows.Forms.ListBox
    Friend WithEvents Lipaddres As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Bsave As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Bbefolder As System.Windows.Forms.Button
    Friend WithEvents textBefolder As System.Windows.Forms.TextBox
    Friend WithEvents Textsave1 As System.Windows.Forms.TextBox
    Friend WithEvents TextExt1 As System.Windows.Forms.TextBox
    Friend WithEvents TextIP2 As System.Windows.Forms.TextBox
    Friend WithEvents TextIP3 As System.Windows.Forms.TextBox
    Friend WithEvents TextIP4 As System.Windows.Forms.TextBox
    Friend WithEvents TextIP1 As System.Windows.Forms.TextBox
End Class
End Namespace
