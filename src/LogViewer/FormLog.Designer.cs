namespace LogViewer
{
    partial class FormLog
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea1 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
            System.Windows.Forms.DataVisualization.Charting.Legend legend1 = new System.Windows.Forms.DataVisualization.Charting.Legend();
            System.Windows.Forms.DataVisualization.Charting.Series series1 = new System.Windows.Forms.DataVisualization.Charting.Series();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLog));
            this.labelDate = new System.Windows.Forms.Label();
            this.gMap = new GMap.NET.WindowsForms.GMapControl();
            this.cBMapProvider = new System.Windows.Forms.ComboBox();
            this.chartSensore = new System.Windows.Forms.DataVisualization.Charting.Chart();
            this.comboBoxSensori = new System.Windows.Forms.ComboBox();
            this.labelSensore = new System.Windows.Forms.Label();
            this.buttonExportExcel = new System.Windows.Forms.Button();
            this.comboBoxLavori = new System.Windows.Forms.ComboBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.xuiLineGraph1 = new XanderUI.XUILineGraph();
            this.xuiPieGraph1 = new XanderUI.XUIPieGraph();
            this.xuiCircleProgressBar1 = new XanderUI.XUICircleProgressBar();
            this.xuiBarGraph1 = new XanderUI.XUIBarGraph();
            this.monthCalendar1 = new MyMonthCalendar();
            this.radioButtonBarGraph = new System.Windows.Forms.RadioButton();
            this.radioButtonLineGraph = new System.Windows.Forms.RadioButton();
            ((System.ComponentModel.ISupportInitialize)(this.chartSensore)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // labelDate
            // 
            this.labelDate.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelDate.BackColor = System.Drawing.Color.Transparent;
            this.labelDate.Font = new System.Drawing.Font("Tahoma", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelDate.Location = new System.Drawing.Point(352, 7);
            this.labelDate.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelDate.Name = "labelDate";
            this.labelDate.Size = new System.Drawing.Size(1042, 41);
            this.labelDate.TabIndex = 1;
            this.labelDate.Text = "Seleziona un giorno/lavoro";
            this.labelDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // gMap
            // 
            this.gMap.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gMap.Bearing = 0F;
            this.gMap.CanDragMap = true;
            this.gMap.EmptyTileColor = System.Drawing.Color.Navy;
            this.gMap.GrayScaleMode = false;
            this.gMap.HelperLineOption = GMap.NET.WindowsForms.HelperLineOptions.DontShow;
            this.gMap.LevelsKeepInMemory = 5;
            this.gMap.Location = new System.Drawing.Point(746, 63);
            this.gMap.MarkersEnabled = true;
            this.gMap.MaxZoom = 2;
            this.gMap.MinZoom = 2;
            this.gMap.MouseWheelZoomEnabled = true;
            this.gMap.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter;
            this.gMap.Name = "gMap";
            this.gMap.NegativeMode = false;
            this.gMap.PolygonsEnabled = true;
            this.gMap.RetryLoadTile = 0;
            this.gMap.RoutesEnabled = true;
            this.gMap.ScaleMode = GMap.NET.WindowsForms.ScaleModes.Integer;
            this.gMap.SelectedAreaFillColor = System.Drawing.Color.FromArgb(((int)(((byte)(33)))), ((int)(((byte)(65)))), ((int)(((byte)(105)))), ((int)(((byte)(225)))));
            this.gMap.ShowTileGridLines = false;
            this.gMap.Size = new System.Drawing.Size(1097, 268);
            this.gMap.TabIndex = 2;
            this.gMap.Zoom = 0D;
            this.gMap.Load += new System.EventHandler(this.gMap_Load);
            // 
            // cBMapProvider
            // 
            this.cBMapProvider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cBMapProvider.BackColor = System.Drawing.Color.White;
            this.cBMapProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cBMapProvider.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cBMapProvider.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cBMapProvider.FormattingEnabled = true;
            this.cBMapProvider.Items.AddRange(new object[] {
            "Mappa",
            "Satellite",
            "Rilievo"});
            this.cBMapProvider.Location = new System.Drawing.Point(1715, 63);
            this.cBMapProvider.Margin = new System.Windows.Forms.Padding(4);
            this.cBMapProvider.Name = "cBMapProvider";
            this.cBMapProvider.Size = new System.Drawing.Size(128, 30);
            this.cBMapProvider.TabIndex = 20;
            this.cBMapProvider.SelectedIndexChanged += new System.EventHandler(this.cBMapProvider_SelectedIndexChanged);
            // 
            // chartSensore
            // 
            this.chartSensore.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            chartArea1.Name = "ChartArea1";
            this.chartSensore.ChartAreas.Add(chartArea1);
            legend1.Name = "Legend1";
            this.chartSensore.Legends.Add(legend1);
            this.chartSensore.Location = new System.Drawing.Point(357, 435);
            this.chartSensore.Name = "chartSensore";
            series1.ChartArea = "ChartArea1";
            series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line;
            series1.Legend = "Legend1";
            series1.Name = "Series1";
            this.chartSensore.Series.Add(series1);
            this.chartSensore.Size = new System.Drawing.Size(1484, 448);
            this.chartSensore.TabIndex = 21;
            // 
            // comboBoxSensori
            // 
            this.comboBoxSensori.BackColor = System.Drawing.Color.White;
            this.comboBoxSensori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxSensori.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.comboBoxSensori.Font = new System.Drawing.Font("Tahoma", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxSensori.FormattingEnabled = true;
            this.comboBoxSensori.Location = new System.Drawing.Point(483, 336);
            this.comboBoxSensori.Margin = new System.Windows.Forms.Padding(4);
            this.comboBoxSensori.Name = "comboBoxSensori";
            this.comboBoxSensori.Size = new System.Drawing.Size(259, 41);
            this.comboBoxSensori.TabIndex = 25;
            this.comboBoxSensori.SelectedIndexChanged += new System.EventHandler(this.comboBoxSensori_SelectedIndexChanged);
            // 
            // labelSensore
            // 
            this.labelSensore.AutoSize = true;
            this.labelSensore.BackColor = System.Drawing.Color.Transparent;
            this.labelSensore.Font = new System.Drawing.Font("Tahoma", 21.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelSensore.Location = new System.Drawing.Point(351, 337);
            this.labelSensore.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelSensore.Name = "labelSensore";
            this.labelSensore.Size = new System.Drawing.Size(126, 35);
            this.labelSensore.TabIndex = 26;
            this.labelSensore.Text = "Sensore:";
            this.labelSensore.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // buttonExportExcel
            // 
            this.buttonExportExcel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonExportExcel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("buttonExportExcel.BackgroundImage")));
            this.buttonExportExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.buttonExportExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonExportExcel.Location = new System.Drawing.Point(1791, 7);
            this.buttonExportExcel.Name = "buttonExportExcel";
            this.buttonExportExcel.Size = new System.Drawing.Size(50, 50);
            this.buttonExportExcel.TabIndex = 27;
            this.buttonExportExcel.UseVisualStyleBackColor = true;
            this.buttonExportExcel.Click += new System.EventHandler(this.buttonExportExcel_Click);
            // 
            // comboBoxLavori
            // 
            this.comboBoxLavori.BackColor = System.Drawing.Color.White;
            this.comboBoxLavori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxLavori.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.comboBoxLavori.Font = new System.Drawing.Font("Tahoma", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxLavori.FormattingEnabled = true;
            this.comboBoxLavori.Location = new System.Drawing.Point(5, 241);
            this.comboBoxLavori.Margin = new System.Windows.Forms.Padding(4);
            this.comboBoxLavori.Name = "comboBoxLavori";
            this.comboBoxLavori.Size = new System.Drawing.Size(334, 41);
            this.comboBoxLavori.TabIndex = 28;
            this.comboBoxLavori.SelectedIndexChanged += new System.EventHandler(this.comboBoxLavori_SelectedIndexChanged);
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(5, 55);
            this.pictureBox2.Margin = new System.Windows.Forms.Padding(2);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(274, 180);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox2.TabIndex = 31;
            this.pictureBox2.TabStop = false;
            // 
            // xuiLineGraph1
            // 
            this.xuiLineGraph1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.xuiLineGraph1.BackGroundColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.xuiLineGraph1.BelowLineColor = System.Drawing.Color.Transparent;
            this.xuiLineGraph1.BorderColor = System.Drawing.Color.White;
            this.xuiLineGraph1.GraphStyle = XanderUI.XUILineGraph.Style.Flat;
            this.xuiLineGraph1.GraphTitle = "XUI LineGraph";
            this.xuiLineGraph1.GraphTitleColor = System.Drawing.Color.Gray;
            this.xuiLineGraph1.Items = ((System.Collections.Generic.List<int>)(resources.GetObject("xuiLineGraph1.Items")));
            this.xuiLineGraph1.LineColor = System.Drawing.Color.Black;
            this.xuiLineGraph1.Location = new System.Drawing.Point(553, 489);
            this.xuiLineGraph1.Margin = new System.Windows.Forms.Padding(2);
            this.xuiLineGraph1.Name = "xuiLineGraph1";
            this.xuiLineGraph1.PointSize = 7;
            this.xuiLineGraph1.ShowBorder = false;
            this.xuiLineGraph1.ShowPoints = true;
            this.xuiLineGraph1.ShowTitle = false;
            this.xuiLineGraph1.ShowVerticalLines = false;
            this.xuiLineGraph1.Size = new System.Drawing.Size(483, 228);
            this.xuiLineGraph1.TabIndex = 33;
            this.xuiLineGraph1.Text = "xuiLineGraph1";
            this.xuiLineGraph1.TitleAlignment = System.Drawing.StringAlignment.Near;
            this.xuiLineGraph1.VerticalLineColor = System.Drawing.Color.DimGray;
            this.xuiLineGraph1.Click += new System.EventHandler(this.xuiLineGraph1_Click);
            // 
            // xuiPieGraph1
            // 
            this.xuiPieGraph1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(40)))), ((int)(((byte)(40)))), ((int)(((byte)(40)))));
            this.xuiPieGraph1.Location = new System.Drawing.Point(764, 293);
            this.xuiPieGraph1.Margin = new System.Windows.Forms.Padding(2);
            this.xuiPieGraph1.Name = "xuiPieGraph1";
            this.xuiPieGraph1.Numbers = ((System.Collections.Generic.List<int>)(resources.GetObject("xuiPieGraph1.Numbers")));
            this.xuiPieGraph1.Size = new System.Drawing.Size(75, 81);
            this.xuiPieGraph1.TabIndex = 34;
            this.xuiPieGraph1.Text = "xuiPieGraph1";
            // 
            // xuiCircleProgressBar1
            // 
            this.xuiCircleProgressBar1.AnimationSpeed = 5;
            this.xuiCircleProgressBar1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.xuiCircleProgressBar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.xuiCircleProgressBar1.FilledColor = System.Drawing.Color.DeepSkyBlue;
            this.xuiCircleProgressBar1.FilledColorAlpha = 130;
            this.xuiCircleProgressBar1.FilledThickness = 50;
            this.xuiCircleProgressBar1.IsAnimated = false;
            this.xuiCircleProgressBar1.Location = new System.Drawing.Point(5, 293);
            this.xuiCircleProgressBar1.Margin = new System.Windows.Forms.Padding(2);
            this.xuiCircleProgressBar1.Name = "xuiCircleProgressBar1";
            this.xuiCircleProgressBar1.Percentage = 63;
            this.xuiCircleProgressBar1.ShowText = true;
            this.xuiCircleProgressBar1.Size = new System.Drawing.Size(262, 284);
            this.xuiCircleProgressBar1.TabIndex = 35;
            this.xuiCircleProgressBar1.TextColor = System.Drawing.Color.Gray;
            this.xuiCircleProgressBar1.TextSize = 25;
            this.xuiCircleProgressBar1.UnFilledColor = System.Drawing.Color.FromArgb(((int)(((byte)(114)))), ((int)(((byte)(114)))), ((int)(((byte)(114)))));
            this.xuiCircleProgressBar1.UnfilledThickness = 24;
            this.xuiCircleProgressBar1.Visible = false;
            // 
            // xuiBarGraph1
            // 
            this.xuiBarGraph1.FilledColor = System.Drawing.Color.MediumSpringGreen;
            this.xuiBarGraph1.Font = new System.Drawing.Font("Tahoma", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.xuiBarGraph1.GraphOrientation = XanderUI.XUIBarGraph.Orientation.Vertical;
            this.xuiBarGraph1.GraphStyle = XanderUI.XUIBarGraph.Style.Flat;
            this.xuiBarGraph1.Items = ((System.Collections.Generic.List<int>)(resources.GetObject("xuiBarGraph1.Items")));
            this.xuiBarGraph1.Location = new System.Drawing.Point(666, 211);
            this.xuiBarGraph1.Margin = new System.Windows.Forms.Padding(2);
            this.xuiBarGraph1.Name = "xuiBarGraph1";
            this.xuiBarGraph1.ShowGrid = true;
            this.xuiBarGraph1.Size = new System.Drawing.Size(482, 228);
            this.xuiBarGraph1.Sorting = XanderUI.XUIBarGraph.SortStyle.NoSort;
            this.xuiBarGraph1.SplitterColor = System.Drawing.Color.Silver;
            this.xuiBarGraph1.TabIndex = 36;
            this.xuiBarGraph1.Text = "xuiBarGraph1";
            this.xuiBarGraph1.TextAlignment = XanderUI.XUIBarGraph.Aligning.Far;
            this.xuiBarGraph1.TextColor = System.Drawing.Color.Black;
            this.xuiBarGraph1.UnfilledColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.xuiBarGraph1.Click += new System.EventHandler(this.xuiBarGraph1_Click);
            // 
            // monthCalendar1
            // 
            this.monthCalendar1.BackColor = System.Drawing.SystemColors.Window;
            this.monthCalendar1.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.monthCalendar1.Location = new System.Drawing.Point(5, 293);
            this.monthCalendar1.Margin = new System.Windows.Forms.Padding(7);
            this.monthCalendar1.Name = "monthCalendar1";
            this.monthCalendar1.ShowToday = false;
            this.monthCalendar1.ShowTodayCircle = false;
            this.monthCalendar1.TabIndex = 0;
            this.monthCalendar1.DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.monthCalendar1_DateChanged);
            // 
            // radioButtonBarGraph
            // 
            this.radioButtonBarGraph.AutoSize = true;
            this.radioButtonBarGraph.Font = new System.Drawing.Font("Tahoma", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonBarGraph.Location = new System.Drawing.Point(356, 409);
            this.radioButtonBarGraph.Margin = new System.Windows.Forms.Padding(2);
            this.radioButtonBarGraph.Name = "radioButtonBarGraph";
            this.radioButtonBarGraph.Size = new System.Drawing.Size(98, 21);
            this.radioButtonBarGraph.TabIndex = 38;
            this.radioButtonBarGraph.TabStop = true;
            this.radioButtonBarGraph.Text = "BAR GRAPH";
            this.radioButtonBarGraph.UseVisualStyleBackColor = true;
            this.radioButtonBarGraph.CheckedChanged += new System.EventHandler(this.radioButtonBarGraph_CheckedChanged);
            // 
            // radioButtonLineGraph
            // 
            this.radioButtonLineGraph.AutoSize = true;
            this.radioButtonLineGraph.Font = new System.Drawing.Font("Tahoma", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonLineGraph.Location = new System.Drawing.Point(356, 386);
            this.radioButtonLineGraph.Margin = new System.Windows.Forms.Padding(2);
            this.radioButtonLineGraph.Name = "radioButtonLineGraph";
            this.radioButtonLineGraph.Size = new System.Drawing.Size(101, 21);
            this.radioButtonLineGraph.TabIndex = 39;
            this.radioButtonLineGraph.TabStop = true;
            this.radioButtonLineGraph.Text = "LINE GRAPH";
            this.radioButtonLineGraph.UseVisualStyleBackColor = true;
            this.radioButtonLineGraph.CheckedChanged += new System.EventHandler(this.radioButtonLineGraph_CheckedChanged);
            // 
            // FormLog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(1853, 892);
            this.Controls.Add(this.radioButtonLineGraph);
            this.Controls.Add(this.radioButtonBarGraph);
            this.Controls.Add(this.xuiBarGraph1);
            this.Controls.Add(this.xuiCircleProgressBar1);
            this.Controls.Add(this.xuiPieGraph1);
            this.Controls.Add(this.xuiLineGraph1);
            this.Controls.Add(this.pictureBox2);
            this.Controls.Add(this.comboBoxLavori);
            this.Controls.Add(this.buttonExportExcel);
            this.Controls.Add(this.labelSensore);
            this.Controls.Add(this.comboBoxSensori);
            this.Controls.Add(this.chartSensore);
            this.Controls.Add(this.cBMapProvider);
            this.Controls.Add(this.gMap);
            this.Controls.Add(this.labelDate);
            this.Controls.Add(this.monthCalendar1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "FormLog";
            this.Text = "Dati storici lavoro";
            ((System.ComponentModel.ISupportInitialize)(this.chartSensore)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Label labelDate;
        private GMap.NET.WindowsForms.GMapControl gMap;
        private System.Windows.Forms.ComboBox cBMapProvider;
        private System.Windows.Forms.DataVisualization.Charting.Chart chartSensore;
        private System.Windows.Forms.ComboBox comboBoxSensori;
        private System.Windows.Forms.Label labelSensore;
        private MyMonthCalendar monthCalendar1;
        private System.Windows.Forms.Button buttonExportExcel;
        private System.Windows.Forms.ComboBox comboBoxLavori;
        private System.Windows.Forms.PictureBox pictureBox2;
        private XanderUI.XUILineGraph xuiLineGraph1;
        private XanderUI.XUIPieGraph xuiPieGraph1;
        private XanderUI.XUICircleProgressBar xuiCircleProgressBar1;
        private XanderUI.XUIBarGraph xuiBarGraph1;
        private System.Windows.Forms.RadioButton radioButtonBarGraph;
        private System.Windows.Forms.RadioButton radioButtonLineGraph;
    }
}
