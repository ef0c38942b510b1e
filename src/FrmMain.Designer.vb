<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picMELLELIO = New System.Windows.Forms.PictureBox()
        Me.lblLastTagInfo = New System.Windows.Forms.Label()
        Me.lblLastTagTitle = New System.Windows.Forms.Label()
        Me.dgvScrollBar = New System.Windows.Forms.VScrollBar()
        Me.lblStationName = New System.Windows.Forms.Label()
        Me.tmrReaderStartupExpire = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCountResetCheck = New System.Windows.Forms.Timer(Me.components)
        Me.dgvTagItems = New System.Windows.Forms.DataGridView()
        Me.TagLabel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TagSKU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TruckNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BayNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Timestamp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTagCount = New System.Windows.Forms.Label()
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.printDialog = New System.Windows.Forms.PrintDialog()
        Me.printDoc = New System.Drawing.Printing.PrintDocument()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.lblCoreStatus = New System.Windows.Forms.Label()
        Me.lblReaderStatus = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.tmrAntennaIDReset = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMELLELIO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTagItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = ImageResources.SyritecCabinet_Logo_2048x460
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(276, 92)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 102
        Me.PictureBox1.TabStop = False
        '
        'picMELLELIO
        '
        Me.picMELLELIO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picMELLELIO.Image = ImageResources.RenleTroRFIDLogo255x133
        Me.picMELLELIO.InitialImage = Nothing
        Me.picMELLELIO.Location = New System.Drawing.Point(570, 0)
        Me.picMELLELIO.Name = "picMELLELIO"
        Me.picMELLELIO.Size = New System.Drawing.Size(154, 92)
        Me.picMELLELIO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMELLELIO.TabIndex = 101
        Me.picMELLELIO.TabStop = False
        '
        'lblLastTagInfo
        '
        Me.lblLastTagInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastTagInfo.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblLastTagInfo.Font = New System.Drawing.Font(FONT_NAME, 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastTagInfo.Location = New System.Drawing.Point(292, 52)
        Me.lblLastTagInfo.Name = "lblLastTagInfo"
        Me.lblLastTagInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastTagInfo.Size = New System.Drawing.Size(262, 25)
        Me.lblLastTagInfo.TabIndex = 110
        Me.lblLastTagInfo.Tag = ""
        Me.lblLastTagInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLastTagTitle
        '
        Me.lblLastTagTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastTagTitle.AutoSize = True
        Me.lblLastTagTitle.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblLastTagTitle.Font = New System.Drawing.Font(FONT_NAME, 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastTagTitle.Location = New System.Drawing.Point(360, 15)
        Me.lblLastTagTitle.Name = "lblLastTagTitle"
        Me.lblLastTagTitle.Size = New System.Drawing.Size(210, 25)
        Me.lblLastTagTitle.TabIndex = 109
        Me.lblLastTagTitle.Tag = ""
        Me.lblLastTagTitle.Text = "Last Tag Scanned"
        Me.lblLastTagTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dgvScrollBar
        '
        Me.dgvScrollBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvScrollBar.Location = New System.Drawing.Point(698, 266)
        Me.dgvScrollBar.Name = "dgvScrollBar"
        Me.dgvScrollBar.Size = New System.Drawing.Size(30, 232)
        Me.dgvScrollBar.TabIndex = 108
        '
        'lblStationName
        '
        Me.lblStationName.AutoSize = True
        Me.lblStationName.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblStationName.Font = New System.Drawing.Font(FONT_NAME, 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStationName.Location = New System.Drawing.Point(268, 93)
        Me.lblStationName.Name = "lblStationName"
        Me.lblStationName.Size = New System.Drawing.Size(180, 55)
        Me.lblStationName.TabIndex = 105
        Me.lblStationName.Tag = ""
        Me.lblStationName.Text = "Station"
        Me.lblStationName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmrReaderStartupExpire
        '
        Me.tmrReaderStartupExpire.Interval = 15000
        '
        'tmrCountResetCheck
        '
        Me.tmrCountResetCheck.Interval = 60000
        '
        'dgvTagItems
        '
        Me.dgvTagItems.AllowUserToAddRows = False
        Me.dgvTagItems.AllowUserToDeleteRows = False
        Me.dgvTagItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTagItems.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTagItems.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTagItems.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.dgvTagItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font(FONT_NAME, 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTagItems.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTagItems.ColumnHeadersHeight = 47
        Me.dgvTagItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTagItems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TagLabel, Me.TagSKU, Me.TruckNum, Me.BayNum, Me.Timestamp})
        Me.dgvTagItems.Location = New System.Drawing.Point(0, 219)
        Me.dgvTagItems.MultiSelect = False
        Me.dgvTagItems.Name = "dgvTagItems"
        Me.dgvTagItems.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font(FONT_NAME, 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTagItems.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTagItems.RowHeadersVisible = False
        Me.dgvTagItems.RowHeadersWidth = 51
        Me.dgvTagItems.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.Font = New System.Drawing.Font(FONT_NAME, 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTagItems.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvTagItems.RowTemplate.Height = 40
        Me.dgvTagItems.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvTagItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTagItems.Size = New System.Drawing.Size(724, 279)
        Me.dgvTagItems.TabIndex = 104
        '
        'TagLabel
        '
        Me.TagLabel.FillWeight = 124.3749!
        Me.TagLabel.HeaderText = "Tag"
        Me.TagLabel.MinimumWidth = 6
        Me.TagLabel.Name = "TagLabel"
        Me.TagLabel.ReadOnly = True
        Me.TagLabel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TagLabel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TagSKU
        '
        Me.TagSKU.FillWeight = 77.53127!
        Me.TagSKU.HeaderText = "SKU"
        Me.TagSKU.MinimumWidth = 6
        Me.TagSKU.Name = "TagSKU"
        Me.TagSKU.ReadOnly = True
        Me.TagSKU.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TagSKU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TruckNum
        '
        Me.TruckNum.FillWeight = 81.49884!
        Me.TruckNum.HeaderText = "Truck #"
        Me.TruckNum.MinimumWidth = 6
        Me.TruckNum.Name = "TruckNum"
        Me.TruckNum.ReadOnly = True
        '
        'BayNum
        '
        Me.BayNum.FillWeight = 53.40011!
        Me.BayNum.HeaderText = "Bay"
        Me.BayNum.MinimumWidth = 6
        Me.BayNum.Name = "BayNum"
        Me.BayNum.ReadOnly = True
        '
        'Timestamp
        '
        Me.Timestamp.FillWeight = 128.3571!
        Me.Timestamp.HeaderText = "Timestamp"
        Me.Timestamp.MinimumWidth = 6
        Me.Timestamp.Name = "Timestamp"
        Me.Timestamp.ReadOnly = True
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuSep1, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(167, 78)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(166, 34)
        Me.mnuOptions.Text = "Options"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(163, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(166, 34)
        Me.mnuExit.Text = "Exit"
        '
        'lblTagCount
        '
        Me.lblTagCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTagCount.AutoSize = True
        Me.lblTagCount.BackColor = System.Drawing.Color.AntiqueWhite
        Me.lblTagCount.Font = New System.Drawing.Font(FONT_NAME, 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagCount.Location = New System.Drawing.Point(288, 151)
        Me.lblTagCount.Name = "lblTagCount"
        Me.lblTagCount.Size = New System.Drawing.Size(135, 55)
        Me.lblTagCount.TabIndex = 103
        Me.lblTagCount.Tag = "Tags Read: {0}"
        Me.lblTagCount.Text = "0"
        Me.lblTagCount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font(FONT_NAME, 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.Location = New System.Drawing.Point(555, 524)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(164, 73)
        Me.btnMenu.TabIndex = 100
        Me.btnMenu.Text = "Menu"
        Me.btnMenu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'printDialog
        '
        Me.printDialog.UseEXDialog = True
        '
        'btnReport
        '
        Me.btnReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReport.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnReport.Font = New System.Drawing.Font(FONT_NAME, 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReport.Location = New System.Drawing.Point(277, 524)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnReport.Size = New System.Drawing.Size(147, 73)
        Me.btnReport.TabIndex = 114
        Me.btnReport.Text = "Report"
        Me.btnReport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReport.UseVisualStyleBackColor = False
        Me.btnReport.Visible = False
        '
        'lblCoreStatus
        '
        Me.lblCoreStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCoreStatus.AutoSize = True
        Me.lblCoreStatus.BackColor = System.Drawing.Color.Red
        Me.lblCoreStatus.Font = New System.Drawing.Font(FONT_NAME, 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoreStatus.ForeColor = System.Drawing.Color.White
        Me.lblCoreStatus.Location = New System.Drawing.Point(10, 568)
        Me.lblCoreStatus.Name = "lblCoreStatus"
        Me.lblCoreStatus.Size = New System.Drawing.Size(231, 29)
        Me.lblCoreStatus.TabIndex = 116
        Me.lblCoreStatus.Tag = "{0}"
        Me.lblCoreStatus.Text = "Core NOT CONNECTED"
        '
        'lblReaderStatus
        '
        Me.lblReaderStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReaderStatus.AutoSize = True
        Me.lblReaderStatus.BackColor = System.Drawing.Color.Red
        Me.lblReaderStatus.Font = New System.Drawing.Font(FONT_NAME, 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReaderStatus.ForeColor = System.Drawing.Color.White
        Me.lblReaderStatus.Location = New System.Drawing.Point(10, 524)
        Me.lblReaderStatus.Name = "lblReaderStatus"
        Me.lblReaderStatus.Size = New System.Drawing.Size(258, 29)
        Me.lblReaderStatus.TabIndex = 115
        Me.lblReaderStatus.Tag = "{0}"
        Me.lblReaderStatus.Text = "Reader NOT CONNECTED"
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnTest.Font = New System.Drawing.Font(FONT_NAME, 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTest.Location = New System.Drawing.Point(430, 524)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnTest.Size = New System.Drawing.Size(119, 73)
        Me.btnTest.TabIndex = 117
        Me.btnTest.Text = "Test"
        Me.btnTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTest.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTest.UseVisualStyleBackColor = False
        Me.btnTest.Visible = False
        '
        'tmrAntennaIDReset
        '
        Me.tmrAntennaIDReset.Interval = 1000
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AntiqueWhite
        Me.ClientSize = New System.Drawing.Size(724, 620)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.lblCoreStatus)
        Me.Controls.Add(Me.lblReaderStatus)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.picMELLELIO)
        Me.Controls.Add(Me.lblLastTagInfo)
        Me.Controls.Add(Me.lblLastTagTitle)
        Me.Controls.Add(Me.dgvScrollBar)
        Me.Controls.Add(Me.lblStationName)
        Me.Controls.Add(Me.dgvTagItems)
        Me.Controls.Add(Me.lblTagCount)
        Me.Controls.Add(Me.btnMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FrmMain"
        Me.Text = "Malfunction Junction"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMELLELIO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTagItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents picMELLELIO As System.Windows.Forms.PictureBox
    Friend WithEvents lblLastTagInfo As System.Windows.Forms.Label
    Friend WithEvents lblLastTagTitle As System.Windows.Forms.Label
    Friend WithEvents dgvScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents lblStationName As System.Windows.Forms.Label
    Friend WithEvents tmrReaderStartupExpire As System.Windows.Forms.Timer
    Friend WithEvents tmrCountResetCheck As System.Windows.Forms.Timer
    Friend WithEvents dgvTagItems As System.Windows.Forms.DataGridView
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTagCount As System.Windows.Forms.Label
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents printDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents printDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents lblCoreStatus As System.Windows.Forms.Label
    Friend WithEvents lblReaderStatus As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents TagLabel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TagSKU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TruckNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BayNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Timestamp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tmrAntennaIDReset As System.Windows.Forms.Timer
End Class
