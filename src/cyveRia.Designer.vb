<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cyveRia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cyveRia))
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.btnGetLog = New System.Windows.Forms.Button()
        Me.btnCopyHsLog = New System.Windows.Forms.Button()
        Me.btnFreezeLog = New System.Windows.Forms.Button()
        Me.lstHomeseerLog = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnRunTenScriptAid = New System.Windows.Forms.Button()
        Me.btnFreeze = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tmrStartup = New System.Windows.Forms.Timer(Me.components)
        Me.btnCopytenLog = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.lblConnected = New System.Windows.Forms.Label()
        Me.btnFilterDevices = New System.Windows.Forms.Button()
        Me.btnOpenClose = New System.Windows.Forms.Button()
        Me.grdEvents = New System.Windows.Forms.DataGridView()
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOld = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNew = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colString = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.webDevString = New System.Windows.Forms.WebBrowser()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLastDeviceName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEventsReceived = New System.Windows.Forms.TextBox()
        Me.txtEventsProcessed = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.picWebLink = New System.Windows.Forms.PictureBox()
        Me.picHS = New System.Windows.Forms.PictureBox()
        Me.EventsChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.tmrChartPoint = New System.Windows.Forms.Timer(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtChartMax = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tmrEventQ = New System.Windows.Forms.Timer(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtQnow = New System.Windows.Forms.TextBox()
        Me.txtQmax = New System.Windows.Forms.TextBox()
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWebLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventsChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGetLog
        '
        Me.btnGetLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGetLog.Location = New System.Drawing.Point(230, 785)
        Me.btnGetLog.Margin = New System.Windows.Forms.Padding(6)
        Me.btnGetLog.Name = "btnGetLog"
        Me.btnGetLog.Size = New System.Drawing.Size(150, 40)
        Me.btnGetLog.TabIndex = 98
        Me.btnGetLog.Text = "Retrieve Log"
        Me.btnGetLog.UseVisualStyleBackColor = True
        '
        'btnCopyHsLog
        '
        Me.btnCopyHsLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyHsLog.Location = New System.Drawing.Point(392, 785)
        Me.btnCopyHsLog.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCopyHsLog.Name = "btnCopyHsLog"
        Me.btnCopyHsLog.Size = New System.Drawing.Size(78, 40)
        Me.btnCopyHsLog.TabIndex = 97
        Me.btnCopyHsLog.Text = "Copy"
        Me.btnCopyHsLog.UseVisualStyleBackColor = True
        '
        'btnFreezeLog
        '
        Me.btnFreezeLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreezeLog.Location = New System.Drawing.Point(1775, 821)
        Me.btnFreezeLog.Margin = New System.Windows.Forms.Padding(6)
        Me.btnFreezeLog.Name = "btnFreezeLog"
        Me.btnFreezeLog.Size = New System.Drawing.Size(150, 40)
        Me.btnFreezeLog.TabIndex = 96
        Me.btnFreezeLog.Text = "Freeze"
        Me.btnFreezeLog.UseVisualStyleBackColor = True
        '
        'lstHomeseerLog
        '
        Me.lstHomeseerLog.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstHomeseerLog.FormattingEnabled = True
        Me.lstHomeseerLog.HorizontalExtent = 2000
        Me.lstHomeseerLog.HorizontalScrollbar = True
        Me.lstHomeseerLog.ItemHeight = 25
        Me.lstHomeseerLog.Location = New System.Drawing.Point(24, 829)
        Me.lstHomeseerLog.Margin = New System.Windows.Forms.Padding(6)
        Me.lstHomeseerLog.Name = "lstHomeseerLog"
        Me.lstHomeseerLog.ScrollAlwaysVisible = True
        Me.lstHomeseerLog.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstHomeseerLog.Size = New System.Drawing.Size(1739, 229)
        Me.lstHomeseerLog.TabIndex = 95
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(18, 794)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(167, 26)
        Me.Label7.TabIndex = 94
        Me.Label7.Text = "Homeseer Log"
        '
        'btnRunTenScriptAid
        '
        Me.btnRunTenScriptAid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRunTenScriptAid.Location = New System.Drawing.Point(1146, 7)
        Me.btnRunTenScriptAid.Margin = New System.Windows.Forms.Padding(6)
        Me.btnRunTenScriptAid.Name = "btnRunTenScriptAid"
        Me.btnRunTenScriptAid.Size = New System.Drawing.Size(205, 40)
        Me.btnRunTenScriptAid.TabIndex = 104
        Me.btnRunTenScriptAid.Text = "Run tenScriptAid"
        Me.btnRunTenScriptAid.UseVisualStyleBackColor = True
        '
        'btnFreeze
        '
        Me.btnFreeze.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreeze.Location = New System.Drawing.Point(1772, 74)
        Me.btnFreeze.Margin = New System.Windows.Forms.Padding(6)
        Me.btnFreeze.Name = "btnFreeze"
        Me.btnFreeze.Size = New System.Drawing.Size(150, 40)
        Me.btnFreeze.TabIndex = 101
        Me.btnFreeze.Text = "Freeze"
        Me.btnFreeze.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 15)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(205, 26)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "HomeSeer Events"
        '
        'tmrStartup
        '
        '
        'btnCopytenLog
        '
        Me.btnCopytenLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopytenLog.Location = New System.Drawing.Point(392, 668)
        Me.btnCopytenLog.Margin = New System.Windows.Forms.Padding(6)
        Me.btnCopytenLog.Name = "btnCopytenLog"
        Me.btnCopytenLog.Size = New System.Drawing.Size(78, 40)
        Me.btnCopytenLog.TabIndex = 108
        Me.btnCopytenLog.Text = "Copy"
        Me.btnCopytenLog.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 679)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(193, 26)
        Me.Label6.TabIndex = 106
        Me.Label6.Text = "cyveRia Log"
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.HorizontalExtent = 2000
        Me.lstLog.HorizontalScrollbar = True
        Me.lstLog.ItemHeight = 25
        Me.lstLog.Location = New System.Drawing.Point(24, 709)
        Me.lstLog.Margin = New System.Windows.Forms.Padding(4)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.ScrollAlwaysVisible = True
        Me.lstLog.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstLog.Size = New System.Drawing.Size(1743, 29)
        Me.lstLog.TabIndex = 105
        '
        'lblConnected
        '
        Me.lblConnected.AutoSize = True
        Me.lblConnected.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblConnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnected.ForeColor = System.Drawing.Color.Red
        Me.lblConnected.Location = New System.Drawing.Point(1618, 6)
        Me.lblConnected.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblConnected.Name = "lblConnected"
        Me.lblConnected.Size = New System.Drawing.Size(209, 31)
        Me.lblConnected.TabIndex = 109
        Me.lblConnected.Text = "Not Connected"
        '
        'btnFilterDevices
        '
        Me.btnFilterDevices.Location = New System.Drawing.Point(951, 8)
        Me.btnFilterDevices.Name = "btnFilterDevices"
        Me.btnFilterDevices.Size = New System.Drawing.Size(183, 39)
        Me.btnFilterDevices.TabIndex = 112
        Me.btnFilterDevices.Text = "Filter Devices"
        Me.btnFilterDevices.UseVisualStyleBackColor = True
        '
        'btnOpenClose
        '
        Me.btnOpenClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenClose.Location = New System.Drawing.Point(230, 668)
        Me.btnOpenClose.Margin = New System.Windows.Forms.Padding(6)
        Me.btnOpenClose.Name = "btnOpenClose"
        Me.btnOpenClose.Size = New System.Drawing.Size(150, 40)
        Me.btnOpenClose.TabIndex = 113
        Me.btnOpenClose.Text = "Open"
        Me.btnOpenClose.UseVisualStyleBackColor = True
        '
        'grdEvents
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdEvents.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdEvents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEvents.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTime, Me.colRef, Me.colName, Me.colOld, Me.colNew, Me.colString})
        Me.grdEvents.Location = New System.Drawing.Point(16, 53)
        Me.grdEvents.MultiSelect = False
        Me.grdEvents.Name = "grdEvents"
        Me.grdEvents.RowHeadersVisible = False
        Me.grdEvents.RowTemplate.Height = 20
        Me.grdEvents.Size = New System.Drawing.Size(1750, 595)
        Me.grdEvents.TabIndex = 114
        '
        'colTime
        '
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        Me.colTime.Width = 50
        '
        'colRef
        '
        Me.colRef.HeaderText = "Ref"
        Me.colRef.Name = "colRef"
        Me.colRef.Width = 40
        '
        'colName
        '
        Me.colName.HeaderText = "Device Name"
        Me.colName.MinimumWidth = 200
        Me.colName.Name = "colName"
        Me.colName.Width = 440
        '
        'colOld
        '
        Me.colOld.HeaderText = "Old"
        Me.colOld.Name = "colOld"
        Me.colOld.Width = 90
        '
        'colNew
        '
        Me.colNew.HeaderText = "New"
        Me.colNew.Name = "colNew"
        Me.colNew.Width = 90
        '
        'colString
        '
        Me.colString.HeaderText = "Device String               Device String               Device String               Devi" & _
    "ce String               Device String               Device String               Device" & _
    " String"
        Me.colString.MinimumWidth = 400
        Me.colString.Name = "colString"
        Me.colString.Width = 1000
        '
        'webDevString
        '
        Me.webDevString.IsWebBrowserContextMenuEnabled = False
        Me.webDevString.Location = New System.Drawing.Point(1772, 383)
        Me.webDevString.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webDevString.Name = "webDevString"
        Me.webDevString.Size = New System.Drawing.Size(311, 212)
        Me.webDevString.TabIndex = 115
        Me.webDevString.Tag = "           "
        Me.webDevString.Url = New System.Uri("http://192.168.1.170:84/EventLog", System.UriKind.Absolute)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(1783, 353)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 26)
        Me.Label1.TabIndex = 117
        Me.Label1.Tag = " "
        Me.Label1.Text = "Selected Device String"
        '
        'txtLastDeviceName
        '
        Me.txtLastDeviceName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLastDeviceName.Location = New System.Drawing.Point(1772, 601)
        Me.txtLastDeviceName.Multiline = True
        Me.txtLastDeviceName.Name = "txtLastDeviceName"
        Me.txtLastDeviceName.ReadOnly = True
        Me.txtLastDeviceName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLastDeviceName.Size = New System.Drawing.Size(311, 86)
        Me.txtLastDeviceName.TabIndex = 118
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(247, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 25)
        Me.Label3.TabIndex = 119
        Me.Label3.Text = "Received"
        '
        'txtEventsReceived
        '
        Me.txtEventsReceived.Location = New System.Drawing.Point(350, 10)
        Me.txtEventsReceived.Name = "txtEventsReceived"
        Me.txtEventsReceived.Size = New System.Drawing.Size(100, 31)
        Me.txtEventsReceived.TabIndex = 120
        '
        'txtEventsProcessed
        '
        Me.txtEventsProcessed.Location = New System.Drawing.Point(585, 10)
        Me.txtEventsProcessed.Name = "txtEventsProcessed"
        Me.txtEventsProcessed.Size = New System.Drawing.Size(100, 31)
        Me.txtEventsProcessed.TabIndex = 122
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(471, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 25)
        Me.Label4.TabIndex = 121
        Me.Label4.Text = "Processed"
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfo.ForeColor = System.Drawing.Color.DodgerBlue
        Me.txtInfo.Location = New System.Drawing.Point(1774, 140)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(319, 192)
        Me.txtInfo.TabIndex = 123
        Me.txtInfo.Text = resources.GetString("txtInfo.Text")
        '
        'picWebLink
        '
        Me.picWebLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picWebLink.Image = Global.cyveRia.My.Resources.Resources.ejt
        Me.picWebLink.InitialImage = Global.cyveRia.My.Resources.Resources.ejt
        Me.picWebLink.Location = New System.Drawing.Point(1951, 900)
        Me.picWebLink.Name = "picWebLink"
        Me.picWebLink.Size = New System.Drawing.Size(96, 96)
        Me.picWebLink.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picWebLink.TabIndex = 124
        Me.picWebLink.TabStop = False
        '
        'picHS
        '
        Me.picHS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHS.Image = Global.cyveRia.My.Resources.Resources.powered
        Me.picHS.Location = New System.Drawing.Point(1873, 6)
        Me.picHS.Margin = New System.Windows.Forms.Padding(6)
        Me.picHS.Name = "picHS"
        Me.picHS.Size = New System.Drawing.Size(220, 48)
        Me.picHS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picHS.TabIndex = 110
        Me.picHS.TabStop = False
        Me.picHS.Visible = False
        '
        'EventsChart
        '
        Me.EventsChart.BackColor = System.Drawing.SystemColors.Control
        Me.EventsChart.BorderlineWidth = 2
        ChartArea2.AxisX.LabelAutoFitMaxFontSize = 8
        ChartArea2.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea2.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea2.BackColor = System.Drawing.SystemColors.Control
        ChartArea2.Name = "ChartArea1"
        Me.EventsChart.ChartAreas.Add(ChartArea2)
        Me.EventsChart.Location = New System.Drawing.Point(632, 655)
        Me.EventsChart.Name = "EventsChart"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.MarkerSize = 3
        Series2.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Diamond
        Series2.Name = "Series1"
        Me.EventsChart.Series.Add(Series2)
        Me.EventsChart.Size = New System.Drawing.Size(1070, 172)
        Me.EventsChart.TabIndex = 125
        '
        'tmrChartPoint
        '
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(539, 713)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 25)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "Events/Min"
        '
        'txtChartMax
        '
        Me.txtChartMax.BackColor = System.Drawing.SystemColors.Control
        Me.txtChartMax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtChartMax.Location = New System.Drawing.Point(1671, 651)
        Me.txtChartMax.Name = "txtChartMax"
        Me.txtChartMax.Size = New System.Drawing.Size(60, 24)
        Me.txtChartMax.TabIndex = 127
        Me.txtChartMax.Text = "0"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(1671, 728)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(88, 40)
        Me.btnReset.TabIndex = 128
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'tmrEventQ
        '
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(1783, 733)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 25)
        Me.Label8.TabIndex = 129
        Me.Label8.Text = "Queue"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(1956, 702)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 25)
        Me.Label9.TabIndex = 130
        Me.Label9.Text = "Max"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(1861, 702)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 25)
        Me.Label10.TabIndex = 131
        Me.Label10.Text = "Now"
        '
        'txtQnow
        '
        Me.txtQnow.Location = New System.Drawing.Point(1861, 733)
        Me.txtQnow.Name = "txtQnow"
        Me.txtQnow.Size = New System.Drawing.Size(59, 31)
        Me.txtQnow.TabIndex = 132
        Me.txtQnow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtQmax
        '
        Me.txtQmax.Location = New System.Drawing.Point(1951, 733)
        Me.txtQmax.Name = "txtQmax"
        Me.txtQmax.Size = New System.Drawing.Size(67, 31)
        Me.txtQmax.TabIndex = 133
        Me.txtQmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cyveRia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(2099, 1062)
        Me.Controls.Add(Me.txtQmax)
        Me.Controls.Add(Me.txtQnow)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.txtChartMax)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.EventsChart)
        Me.Controls.Add(Me.picWebLink)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.txtEventsProcessed)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtEventsReceived)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLastDeviceName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.webDevString)
        Me.Controls.Add(Me.grdEvents)
        Me.Controls.Add(Me.btnOpenClose)
        Me.Controls.Add(Me.btnFilterDevices)
        Me.Controls.Add(Me.picHS)
        Me.Controls.Add(Me.lblConnected)
        Me.Controls.Add(Me.btnCopytenLog)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.btnRunTenScriptAid)
        Me.Controls.Add(Me.btnFreeze)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnGetLog)
        Me.Controls.Add(Me.btnCopyHsLog)
        Me.Controls.Add(Me.btnFreezeLog)
        Me.Controls.Add(Me.lstHomeseerLog)
        Me.Controls.Add(Me.Label7)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "cyveRia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "cyveRia"
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWebLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventsChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGetLog As System.Windows.Forms.Button
    Friend WithEvents btnCopyHsLog As System.Windows.Forms.Button
    Friend WithEvents btnFreezeLog As System.Windows.Forms.Button
    Friend WithEvents lstHomeseerLog As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnRunTenScriptAid As System.Windows.Forms.Button
    Friend WithEvents btnFreeze As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tmrStartup As System.Windows.Forms.Timer
    Friend WithEvents btnCopytenLog As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents lblConnected As System.Windows.Forms.Label
    Friend WithEvents picHS As System.Windows.Forms.PictureBox
    Friend WithEvents btnFilterDevices As System.Windows.Forms.Button
    Friend WithEvents btnOpenClose As System.Windows.Forms.Button
    Friend WithEvents grdEvents As System.Windows.Forms.DataGridView
    Friend WithEvents webDevString As System.Windows.Forms.WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLastDeviceName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtEventsReceived As System.Windows.Forms.TextBox
    Friend WithEvents txtEventsProcessed As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents picWebLink As System.Windows.Forms.PictureBox
    Friend WithEvents EventsChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents tmrChartPoint As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtChartMax As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents tmrEventQ As System.Windows.Forms.Timer
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtQnow As System.Windows.Forms.TextBox
    Friend WithEvents txtQmax As System.Windows.Forms.TextBox
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOld As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNew As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colString As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
