Partial Class uctDrawing
    Inherits System.Windows.Forms.UserControl

    'メモ: 以降のプロシージャは Windows フォーム デザイナーで必要です
    'Windows フォーム デザイナーを使用して変更できます。    
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uctDrawing))
        Me.Panel1_frame = New System.Windows.Forms.Panel
        Me.pnlLayerTable = New System.Windows.Forms.Panel
        Me.btnLayerTablePanelClose = New System.Windows.Forms.Button
        Me.btnLayerTableMove = New System.Windows.Forms.Button
        Me.dgvLayerTable = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewImageColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip
        Me.btnLayerUp = New System.Windows.Forms.ToolStripButton
        Me.btnLayerDown = New System.Windows.Forms.ToolStripButton
        Me.btnLayerAdd = New System.Windows.Forms.ToolStripButton
        Me.btnLayerDel = New System.Windows.Forms.ToolStripButton
        Me.btnLayerMerge = New System.Windows.Forms.ToolStripButton
        Me.btnLayerVisibleAllOn = New System.Windows.Forms.ToolStripButton
        Me.pnlSelectItem = New System.Windows.Forms.Panel
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.lblPercentage = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblImageInfo = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lstSelectItem = New System.Windows.Forms.ListBox
        Me.lblStampInfo = New System.Windows.Forms.Label
        Me.pbxStamp = New System.Windows.Forms.PictureBox
        Me.pbxImage = New System.Windows.Forms.PictureBox
        Me.lsvImage = New System.Windows.Forms.ListView
        Me.lsvStamp = New System.Windows.Forms.ListView
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblComment = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.lblExtendDrawing = New System.Windows.Forms.ToolStripLabel
        Me.btnCopy = New System.Windows.Forms.ToolStripButton
        Me.btnDelete = New System.Windows.Forms.ToolStripButton
        Me.btnOnHorizontalLine = New System.Windows.Forms.ToolStripButton
        Me.btnOnVerticalLine = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.lblLayer = New System.Windows.Forms.ToolStripLabel
        Me.btnLayer = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.lblBasicDrawing = New System.Windows.Forms.ToolStripLabel
        Me.btnDefault = New System.Windows.Forms.ToolStripButton
        Me.btnStamp = New System.Windows.Forms.ToolStripButton
        Me.btnText = New System.Windows.Forms.ToolStripButton
        Me.btnLine = New System.Windows.Forms.ToolStripButton
        Me.btnArrow = New System.Windows.Forms.ToolStripButton
        Me.btnCircle = New System.Windows.Forms.ToolStripButton
        Me.btnCircleFrame = New System.Windows.Forms.ToolStripButton
        Me.btnSquare = New System.Windows.Forms.ToolStripButton
        Me.btnSquareFrame = New System.Windows.Forms.ToolStripButton
        Me.btnTable = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnColor = New System.Windows.Forms.ToolStripButton
        Me.btnDrawWidth = New System.Windows.Forms.ToolStripButton
        Me.btnTransparent = New System.Windows.Forms.ToolStripButton
        Me.btnShadow = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnCurrentDrawing = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSelectImage = New System.Windows.Forms.ToolStripButton
        Me.lblImageName = New System.Windows.Forms.ToolStripLabel
        Me.btnSelectStamp = New System.Windows.Forms.ToolStripButton
        Me.lblStampName = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnCoodinatesLine = New System.Windows.Forms.ToolStripButton
        Me.btnGridLine = New System.Windows.Forms.ToolStripButton
        Me.btnUndoRecord = New System.Windows.Forms.ToolStripButton
        Me.btnUndoRecordValidLayer = New System.Windows.Forms.ToolStripButton
        Me.btnClearAllRecords = New System.Windows.Forms.ToolStripButton
        Me.btnClearCompletlyAllRecords = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuMain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS1CoodinatesLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS1GridLine = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS1UndoRecord = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS1ClearAllRecords = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS1Option = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS2LoadStamps = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS2LoadImages = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS2ReLoadStampsImages = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuS2OutputImages = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuS1End = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1_frame.SuspendLayout()
        Me.pnlLayerTable.SuspendLayout()
        CType(Me.dgvLayerTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip4.SuspendLayout()
        Me.pnlSelectItem.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxStamp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1_frame
        '
        Me.Panel1_frame.Controls.Add(Me.pnlLayerTable)
        Me.Panel1_frame.Controls.Add(Me.pnlSelectItem)
        Me.Panel1_frame.Controls.Add(Me.Panel1)
        Me.Panel1_frame.Controls.Add(Me.lstSelectItem)
        Me.Panel1_frame.Controls.Add(Me.lblStampInfo)
        Me.Panel1_frame.Controls.Add(Me.pbxStamp)
        Me.Panel1_frame.Controls.Add(Me.pbxImage)
        Me.Panel1_frame.Controls.Add(Me.lsvImage)
        Me.Panel1_frame.Controls.Add(Me.lsvStamp)
        Me.Panel1_frame.Controls.Add(Me.StatusStrip1)
        Me.Panel1_frame.Controls.Add(Me.ToolStrip3)
        Me.Panel1_frame.Controls.Add(Me.ToolStrip2)
        Me.Panel1_frame.Controls.Add(Me.ToolStrip1)
        Me.Panel1_frame.Controls.Add(Me.MenuStrip1)
        Me.Panel1_frame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1_frame.Location = New System.Drawing.Point(0, 0)
        Me.Panel1_frame.Name = "Panel1_frame"
        Me.Panel1_frame.Size = New System.Drawing.Size(700, 521)
        Me.Panel1_frame.TabIndex = 1
        '
        'pnlLayerTable
        '
        Me.pnlLayerTable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLayerTable.Controls.Add(Me.btnLayerTablePanelClose)
        Me.pnlLayerTable.Controls.Add(Me.btnLayerTableMove)
        Me.pnlLayerTable.Controls.Add(Me.dgvLayerTable)
        Me.pnlLayerTable.Controls.Add(Me.ToolStrip4)
        Me.pnlLayerTable.Location = New System.Drawing.Point(278, 104)
        Me.pnlLayerTable.Name = "pnlLayerTable"
        Me.pnlLayerTable.Size = New System.Drawing.Size(219, 214)
        Me.pnlLayerTable.TabIndex = 24
        '
        'btnLayerTablePanelClose
        '
        Me.btnLayerTablePanelClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLayerTablePanelClose.Location = New System.Drawing.Point(192, 7)
        Me.btnLayerTablePanelClose.Name = "btnLayerTablePanelClose"
        Me.btnLayerTablePanelClose.Size = New System.Drawing.Size(19, 25)
        Me.btnLayerTablePanelClose.TabIndex = 3
        Me.btnLayerTablePanelClose.Text = "X"
        Me.btnLayerTablePanelClose.UseVisualStyleBackColor = True
        '
        'btnLayerTableMove
        '
        Me.btnLayerTableMove.BackColor = System.Drawing.Color.LightGray
        Me.btnLayerTableMove.FlatAppearance.BorderSize = 0
        Me.btnLayerTableMove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLayerTableMove.Location = New System.Drawing.Point(171, 7)
        Me.btnLayerTableMove.Name = "btnLayerTableMove"
        Me.btnLayerTableMove.Size = New System.Drawing.Size(21, 25)
        Me.btnLayerTableMove.TabIndex = 3
        Me.btnLayerTableMove.UseVisualStyleBackColor = False
        '
        'dgvLayerTable
        '
        Me.dgvLayerTable.AllowUserToAddRows = False
        Me.dgvLayerTable.AllowUserToDeleteRows = False
        Me.dgvLayerTable.AllowUserToResizeColumns = False
        Me.dgvLayerTable.AllowUserToResizeRows = False
        Me.dgvLayerTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLayerTable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvLayerTable.BackgroundColor = System.Drawing.Color.Gainsboro
        Me.dgvLayerTable.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLayerTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLayerTable.ColumnHeadersVisible = False
        Me.dgvLayerTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column4, Me.Column2, Me.Column3})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.DeepSkyBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayerTable.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLayerTable.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnF2
        Me.dgvLayerTable.Location = New System.Drawing.Point(6, 32)
        Me.dgvLayerTable.MultiSelect = False
        Me.dgvLayerTable.Name = "dgvLayerTable"
        Me.dgvLayerTable.RowHeadersVisible = False
        Me.dgvLayerTable.RowTemplate.Height = 21
        Me.dgvLayerTable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLayerTable.Size = New System.Drawing.Size(205, 173)
        Me.dgvLayerTable.TabIndex = 2
        '
        'Column1
        '
        Me.Column1.HeaderText = "レイヤーNo"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Visible = False
        Me.Column1.Width = 63
        '
        'Column4
        '
        Me.Column4.HeaderText = "レイヤーVisible"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Visible = False
        Me.Column4.Width = 84
        '
        'Column2
        '
        Me.Column2.HeaderText = "視"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 5
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.HeaderText = "レイヤー名"
        Me.Column3.Name = "Column3"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.AutoSize = False
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLayerUp, Me.btnLayerDown, Me.btnLayerAdd, Me.btnLayerDel, Me.btnLayerMerge, Me.btnLayerVisibleAllOn})
        Me.ToolStrip4.Location = New System.Drawing.Point(6, 7)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(176, 25)
        Me.ToolStrip4.Stretch = True
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'btnLayerUp
        '
        Me.btnLayerUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerUp.Image = CType(resources.GetObject("btnLayerUp.Image"), System.Drawing.Image)
        Me.btnLayerUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerUp.Name = "btnLayerUp"
        Me.btnLayerUp.Size = New System.Drawing.Size(24, 22)
        Me.btnLayerUp.Text = "↑"
        '
        'btnLayerDown
        '
        Me.btnLayerDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerDown.Image = CType(resources.GetObject("btnLayerDown.Image"), System.Drawing.Image)
        Me.btnLayerDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerDown.Name = "btnLayerDown"
        Me.btnLayerDown.Size = New System.Drawing.Size(24, 22)
        Me.btnLayerDown.Text = "↓"
        '
        'btnLayerAdd
        '
        Me.btnLayerAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerAdd.Image = CType(resources.GetObject("btnLayerAdd.Image"), System.Drawing.Image)
        Me.btnLayerAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerAdd.Name = "btnLayerAdd"
        Me.btnLayerAdd.Size = New System.Drawing.Size(24, 22)
        Me.btnLayerAdd.Text = "追"
        '
        'btnLayerDel
        '
        Me.btnLayerDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerDel.Image = CType(resources.GetObject("btnLayerDel.Image"), System.Drawing.Image)
        Me.btnLayerDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerDel.Name = "btnLayerDel"
        Me.btnLayerDel.Size = New System.Drawing.Size(24, 22)
        Me.btnLayerDel.Text = "削"
        '
        'btnLayerMerge
        '
        Me.btnLayerMerge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerMerge.Image = CType(resources.GetObject("btnLayerMerge.Image"), System.Drawing.Image)
        Me.btnLayerMerge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerMerge.Name = "btnLayerMerge"
        Me.btnLayerMerge.Size = New System.Drawing.Size(24, 22)
        Me.btnLayerMerge.Text = "統"
        '
        'btnLayerVisibleAllOn
        '
        Me.btnLayerVisibleAllOn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLayerVisibleAllOn.Image = CType(resources.GetObject("btnLayerVisibleAllOn.Image"), System.Drawing.Image)
        Me.btnLayerVisibleAllOn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayerVisibleAllOn.Name = "btnLayerVisibleAllOn"
        Me.btnLayerVisibleAllOn.Size = New System.Drawing.Size(28, 22)
        Me.btnLayerVisibleAllOn.Text = "On"
        '
        'pnlSelectItem
        '
        Me.pnlSelectItem.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelectItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSelectItem.Controls.Add(Me.TrackBar1)
        Me.pnlSelectItem.Controls.Add(Me.lblPercentage)
        Me.pnlSelectItem.Location = New System.Drawing.Point(21, 142)
        Me.pnlSelectItem.Name = "pnlSelectItem"
        Me.pnlSelectItem.Size = New System.Drawing.Size(176, 32)
        Me.pnlSelectItem.TabIndex = 23
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(3, 3)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(132, 20)
        Me.TrackBar1.SmallChange = 10
        Me.TrackBar1.TabIndex = 0
        '
        'lblPercentage
        '
        Me.lblPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPercentage.Location = New System.Drawing.Point(141, 2)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(29, 10)
        Me.lblPercentage.TabIndex = 1
        Me.lblPercentage.Text = "100%"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.lblImageInfo)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 283)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(700, 215)
        Me.Panel1.TabIndex = 22
        '
        'lblImageInfo
        '
        Me.lblImageInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblImageInfo.AutoSize = True
        Me.lblImageInfo.Location = New System.Drawing.Point(4, 199)
        Me.lblImageInfo.Name = "lblImageInfo"
        Me.lblImageInfo.Size = New System.Drawing.Size(104, 12)
        Me.lblImageInfo.TabIndex = 1
        Me.lblImageInfo.Text = "filename (1024,768)"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(3, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(134, 124)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lstSelectItem
        '
        Me.lstSelectItem.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lstSelectItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstSelectItem.FormattingEnabled = True
        Me.lstSelectItem.ItemHeight = 12
        Me.lstSelectItem.Location = New System.Drawing.Point(411, 79)
        Me.lstSelectItem.Name = "lstSelectItem"
        Me.lstSelectItem.Size = New System.Drawing.Size(73, 110)
        Me.lstSelectItem.TabIndex = 21
        '
        'lblStampInfo
        '
        Me.lblStampInfo.AutoSize = True
        Me.lblStampInfo.Location = New System.Drawing.Point(129, 233)
        Me.lblStampInfo.Name = "lblStampInfo"
        Me.lblStampInfo.Size = New System.Drawing.Size(43, 12)
        Me.lblStampInfo.TabIndex = 20
        Me.lblStampInfo.Text = "(60x60)"
        '
        'pbxStamp
        '
        Me.pbxStamp.BackColor = System.Drawing.Color.White
        Me.pbxStamp.Location = New System.Drawing.Point(63, 188)
        Me.pbxStamp.Name = "pbxStamp"
        Me.pbxStamp.Size = New System.Drawing.Size(60, 60)
        Me.pbxStamp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxStamp.TabIndex = 19
        Me.pbxStamp.TabStop = False
        '
        'pbxImage
        '
        Me.pbxImage.BackColor = System.Drawing.Color.Snow
        Me.pbxImage.Location = New System.Drawing.Point(3, 188)
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.Size = New System.Drawing.Size(60, 60)
        Me.pbxImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxImage.TabIndex = 18
        Me.pbxImage.TabStop = False
        '
        'lsvImage
        '
        Me.lsvImage.AllowDrop = True
        Me.lsvImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lsvImage.Location = New System.Drawing.Point(0, 207)
        Me.lsvImage.Name = "lsvImage"
        Me.lsvImage.Size = New System.Drawing.Size(700, 76)
        Me.lsvImage.TabIndex = 17
        Me.lsvImage.UseCompatibleStateImageBehavior = False
        '
        'lsvStamp
        '
        Me.lsvStamp.AllowDrop = True
        Me.lsvStamp.Dock = System.Windows.Forms.DockStyle.Top
        Me.lsvStamp.Location = New System.Drawing.Point(0, 131)
        Me.lsvStamp.MultiSelect = False
        Me.lsvStamp.Name = "lsvStamp"
        Me.lsvStamp.Size = New System.Drawing.Size(700, 76)
        Me.lsvStamp.TabIndex = 15
        Me.lsvStamp.UseCompatibleStateImageBehavior = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblComment})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 498)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(700, 23)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblComment
        '
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(56, 18)
        Me.lblComment.Text = "コメント"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblExtendDrawing, Me.btnCopy, Me.btnDelete, Me.btnOnHorizontalLine, Me.btnOnVerticalLine, Me.ToolStripSeparator5, Me.lblLayer, Me.btnLayer})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 96)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(700, 35)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'lblExtendDrawing
        '
        Me.lblExtendDrawing.Name = "lblExtendDrawing"
        Me.lblExtendDrawing.Size = New System.Drawing.Size(56, 32)
        Me.lblExtendDrawing.Text = "拡張描画"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(31, 32)
        Me.btnCopy.Text = "複"
        Me.btnCopy.ToolTipText = "範囲指定を行った状態の時、範囲指定内の飾りつけを全てコピーします。"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(31, 32)
        Me.btnDelete.Text = "削"
        Me.btnDelete.ToolTipText = "範囲指定を行った状態の時、範囲映指定内の飾りつけを全て削除します。"
        '
        'btnOnHorizontalLine
        '
        Me.btnOnHorizontalLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOnHorizontalLine.Image = CType(resources.GetObject("btnOnHorizontalLine.Image"), System.Drawing.Image)
        Me.btnOnHorizontalLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOnHorizontalLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOnHorizontalLine.Name = "btnOnHorizontalLine"
        Me.btnOnHorizontalLine.Size = New System.Drawing.Size(31, 32)
        Me.btnOnHorizontalLine.Text = "水"
        Me.btnOnHorizontalLine.ToolTipText = "範囲指定を行った状態の時、範囲映指定内の飾りつけで最初に見つかった飾り付けの位置を起" & _
            "点に水平整列します。"
        '
        'btnOnVerticalLine
        '
        Me.btnOnVerticalLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOnVerticalLine.Image = CType(resources.GetObject("btnOnVerticalLine.Image"), System.Drawing.Image)
        Me.btnOnVerticalLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOnVerticalLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOnVerticalLine.Name = "btnOnVerticalLine"
        Me.btnOnVerticalLine.Size = New System.Drawing.Size(31, 32)
        Me.btnOnVerticalLine.Text = "垂"
        Me.btnOnVerticalLine.ToolTipText = "範囲指定を行った状態の時、範囲映指定内の飾りつけで最初に見つかった飾り付けの位置を起" & _
            "点に垂直整列します。"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 35)
        '
        'lblLayer
        '
        Me.lblLayer.Name = "lblLayer"
        Me.lblLayer.Size = New System.Drawing.Size(56, 32)
        Me.lblLayer.Text = "レイヤー"
        '
        'btnLayer
        '
        Me.btnLayer.Image = CType(resources.GetObject("btnLayer.Image"), System.Drawing.Image)
        Me.btnLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayer.Name = "btnLayer"
        Me.btnLayer.Size = New System.Drawing.Size(83, 32)
        Me.btnLayer.Text = "レイヤー1"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblBasicDrawing, Me.btnDefault, Me.btnStamp, Me.btnText, Me.btnLine, Me.btnArrow, Me.btnCircle, Me.btnCircleFrame, Me.btnSquare, Me.btnSquareFrame, Me.btnTable, Me.ToolStripSeparator3, Me.btnColor, Me.btnDrawWidth, Me.btnTransparent, Me.btnShadow})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 61)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(700, 35)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'lblBasicDrawing
        '
        Me.lblBasicDrawing.Name = "lblBasicDrawing"
        Me.lblBasicDrawing.Size = New System.Drawing.Size(56, 32)
        Me.lblBasicDrawing.Text = "基本描画"
        '
        'btnDefault
        '
        Me.btnDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDefault.Image = CType(resources.GetObject("btnDefault.Image"), System.Drawing.Image)
        Me.btnDefault.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDefault.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(31, 32)
        Me.btnDefault.Text = "中"
        Me.btnDefault.ToolTipText = "飾り付けを行わないニュートラルな状態にします。イメージ上をドラッグすることで、範囲指" & _
            "定を行うことができます。"
        '
        'btnStamp
        '
        Me.btnStamp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStamp.Image = CType(resources.GetObject("btnStamp.Image"), System.Drawing.Image)
        Me.btnStamp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStamp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStamp.Name = "btnStamp"
        Me.btnStamp.Size = New System.Drawing.Size(31, 32)
        Me.btnStamp.Text = "判"
        Me.btnStamp.ToolTipText = "イメージにスタンプイメージを飾り付けます。"
        '
        'btnText
        '
        Me.btnText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnText.Image = CType(resources.GetObject("btnText.Image"), System.Drawing.Image)
        Me.btnText.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnText.Name = "btnText"
        Me.btnText.Size = New System.Drawing.Size(31, 32)
        Me.btnText.Text = "字"
        Me.btnText.ToolTipText = "イメージに文字を飾り付けます。　テキストを用意するためのダイアログを表示します。"
        '
        'btnLine
        '
        Me.btnLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLine.Image = CType(resources.GetObject("btnLine.Image"), System.Drawing.Image)
        Me.btnLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLine.Name = "btnLine"
        Me.btnLine.Size = New System.Drawing.Size(31, 32)
        Me.btnLine.Text = "線"
        Me.btnLine.ToolTipText = "イメージに線を飾り付けます。"
        '
        'btnArrow
        '
        Me.btnArrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnArrow.Image = CType(resources.GetObject("btnArrow.Image"), System.Drawing.Image)
        Me.btnArrow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnArrow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnArrow.Name = "btnArrow"
        Me.btnArrow.Size = New System.Drawing.Size(31, 32)
        Me.btnArrow.Text = "矢"
        Me.btnArrow.ToolTipText = "イメージに矢印を飾り付けます。"
        '
        'btnCircle
        '
        Me.btnCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCircle.Image = CType(resources.GetObject("btnCircle.Image"), System.Drawing.Image)
        Me.btnCircle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCircle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCircle.Name = "btnCircle"
        Me.btnCircle.Size = New System.Drawing.Size(31, 32)
        Me.btnCircle.Text = "円"
        Me.btnCircle.ToolTipText = "イメージに塗りつぶした円を飾り付けます。"
        '
        'btnCircleFrame
        '
        Me.btnCircleFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCircleFrame.Image = CType(resources.GetObject("btnCircleFrame.Image"), System.Drawing.Image)
        Me.btnCircleFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCircleFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCircleFrame.Name = "btnCircleFrame"
        Me.btnCircleFrame.Size = New System.Drawing.Size(31, 32)
        Me.btnCircleFrame.Text = "円"
        Me.btnCircleFrame.ToolTipText = "イメージに中抜きした円を飾り付けます。"
        '
        'btnSquare
        '
        Me.btnSquare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSquare.Image = CType(resources.GetObject("btnSquare.Image"), System.Drawing.Image)
        Me.btnSquare.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSquare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSquare.Name = "btnSquare"
        Me.btnSquare.Size = New System.Drawing.Size(31, 32)
        Me.btnSquare.Text = "角"
        Me.btnSquare.ToolTipText = "イメージに塗りつぶした四角を飾り付けます。"
        '
        'btnSquareFrame
        '
        Me.btnSquareFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSquareFrame.Image = CType(resources.GetObject("btnSquareFrame.Image"), System.Drawing.Image)
        Me.btnSquareFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSquareFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSquareFrame.Name = "btnSquareFrame"
        Me.btnSquareFrame.Size = New System.Drawing.Size(31, 32)
        Me.btnSquareFrame.Text = "角"
        Me.btnSquareFrame.ToolTipText = "イメージに中抜きした四角を飾り付けます。"
        '
        'btnTable
        '
        Me.btnTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTable.Image = CType(resources.GetObject("btnTable.Image"), System.Drawing.Image)
        Me.btnTable.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTable.Name = "btnTable"
        Me.btnTable.Size = New System.Drawing.Size(31, 32)
        Me.btnTable.Text = "表"
        Me.btnTable.ToolTipText = "イメージにテーブル(表)を飾り付けます。　表を作成するためのダイアログを表示します。"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 35)
        '
        'btnColor
        '
        Me.btnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnColor.Image = CType(resources.GetObject("btnColor.Image"), System.Drawing.Image)
        Me.btnColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(24, 32)
        Me.btnColor.Text = "■"
        Me.btnColor.ToolTipText = "色を選択します。　線、矢印、円、四角の色が対象となります。"
        '
        'btnDrawWidth
        '
        Me.btnDrawWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDrawWidth.Image = CType(resources.GetObject("btnDrawWidth.Image"), System.Drawing.Image)
        Me.btnDrawWidth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDrawWidth.Name = "btnDrawWidth"
        Me.btnDrawWidth.Size = New System.Drawing.Size(36, 32)
        Me.btnDrawWidth.Text = "W:1"
        Me.btnDrawWidth.ToolTipText = "線幅を選択します。　線、矢印、円、四角の線幅が対象となります。"
        '
        'btnTransparent
        '
        Me.btnTransparent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTransparent.Image = CType(resources.GetObject("btnTransparent.Image"), System.Drawing.Image)
        Me.btnTransparent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTransparent.Name = "btnTransparent"
        Me.btnTransparent.Size = New System.Drawing.Size(57, 32)
        Me.btnTransparent.Text = "T:100%"
        Me.btnTransparent.ToolTipText = "飾り付けの透明度を指定します。円、四角が対象となります。" & Global.System.Environment.NewLine
        '
        'btnShadow
        '
        Me.btnShadow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShadow.Image = CType(resources.GetObject("btnShadow.Image"), System.Drawing.Image)
        Me.btnShadow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShadow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShadow.Name = "btnShadow"
        Me.btnShadow.Size = New System.Drawing.Size(31, 32)
        Me.btnShadow.Text = "影"
        Me.btnShadow.ToolTipText = "飾り付けた描画に影を表示します。　線、矢印、円、四角、テキストが対象となります。"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCurrentDrawing, Me.ToolStripSeparator6, Me.btnSelectImage, Me.lblImageName, Me.btnSelectStamp, Me.lblStampName, Me.ToolStripSeparator2, Me.btnCoodinatesLine, Me.btnGridLine, Me.btnUndoRecord, Me.btnUndoRecordValidLayer, Me.btnClearAllRecords, Me.btnClearCompletlyAllRecords})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 26)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(700, 35)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCurrentDrawing
        '
        Me.btnCurrentDrawing.BackColor = System.Drawing.Color.Yellow
        Me.btnCurrentDrawing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCurrentDrawing.Image = CType(resources.GetObject("btnCurrentDrawing.Image"), System.Drawing.Image)
        Me.btnCurrentDrawing.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCurrentDrawing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCurrentDrawing.Name = "btnCurrentDrawing"
        Me.btnCurrentDrawing.Size = New System.Drawing.Size(23, 32)
        Me.btnCurrentDrawing.Text = "ToolStripButton1"
        Me.btnCurrentDrawing.ToolTipText = "基本描画で現在選択中の描画タイプを表示します。"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 35)
        '
        'btnSelectImage
        '
        Me.btnSelectImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelectImage.Image = CType(resources.GetObject("btnSelectImage.Image"), System.Drawing.Image)
        Me.btnSelectImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelectImage.Name = "btnSelectImage"
        Me.btnSelectImage.Size = New System.Drawing.Size(23, 32)
        Me.btnSelectImage.Text = "ToolStripButton1"
        '
        'lblImageName
        '
        Me.lblImageName.Name = "lblImageName"
        Me.lblImageName.Size = New System.Drawing.Size(78, 32)
        Me.lblImageName.Text = "base_image"
        '
        'btnSelectStamp
        '
        Me.btnSelectStamp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelectStamp.Image = CType(resources.GetObject("btnSelectStamp.Image"), System.Drawing.Image)
        Me.btnSelectStamp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelectStamp.Name = "btnSelectStamp"
        Me.btnSelectStamp.Size = New System.Drawing.Size(23, 32)
        Me.btnSelectStamp.Text = "ToolStripButton2"
        Me.btnSelectStamp.ToolTipText = "現在指定中のスタンプイメージを表示しています。クリックするたびに、スタンプイメージ一覧の" & _
            "表示をON/OFFします。一覧から選択したスタンプイメージが飾り付け対象になります。"
        '
        'lblStampName
        '
        Me.lblStampName.Name = "lblStampName"
        Me.lblStampName.Size = New System.Drawing.Size(85, 32)
        Me.lblStampName.Text = "stamp_name"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 35)
        '
        'btnCoodinatesLine
        '
        Me.btnCoodinatesLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCoodinatesLine.Image = CType(resources.GetObject("btnCoodinatesLine.Image"), System.Drawing.Image)
        Me.btnCoodinatesLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCoodinatesLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCoodinatesLine.Name = "btnCoodinatesLine"
        Me.btnCoodinatesLine.Size = New System.Drawing.Size(31, 32)
        Me.btnCoodinatesLine.Text = "十"
        Me.btnCoodinatesLine.ToolTipText = "カーソルを位置を表示する線と座標を表示します。クリックするたびに、表示をON/OFFします。" & _
            ""
        '
        'btnGridLine
        '
        Me.btnGridLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGridLine.Image = CType(resources.GetObject("btnGridLine.Image"), System.Drawing.Image)
        Me.btnGridLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnGridLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGridLine.Name = "btnGridLine"
        Me.btnGridLine.Size = New System.Drawing.Size(31, 32)
        Me.btnGridLine.Text = "G"
        Me.btnGridLine.ToolTipText = "イメージにグリッド線を表示します。クリックするたびに、表示をON/OFFします。"
        '
        'btnUndoRecord
        '
        Me.btnUndoRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndoRecord.Image = CType(resources.GetObject("btnUndoRecord.Image"), System.Drawing.Image)
        Me.btnUndoRecord.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUndoRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndoRecord.Name = "btnUndoRecord"
        Me.btnUndoRecord.Size = New System.Drawing.Size(31, 32)
        Me.btnUndoRecord.Text = "戻"
        Me.btnUndoRecord.ToolTipText = "飾り付けを一つ前の状態に戻します。" & Global.System.Environment.NewLine & "（マウスの右クリックでも同様に一つ前の状態に戻します。）"
        '
        'btnUndoRecordValidLayer
        '
        Me.btnUndoRecordValidLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUndoRecordValidLayer.Image = CType(resources.GetObject("btnUndoRecordValidLayer.Image"), System.Drawing.Image)
        Me.btnUndoRecordValidLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndoRecordValidLayer.Name = "btnUndoRecordValidLayer"
        Me.btnUndoRecordValidLayer.Size = New System.Drawing.Size(24, 32)
        Me.btnUndoRecordValidLayer.Text = "戻"
        '
        'btnClearAllRecords
        '
        Me.btnClearAllRecords.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearAllRecords.Image = CType(resources.GetObject("btnClearAllRecords.Image"), System.Drawing.Image)
        Me.btnClearAllRecords.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClearAllRecords.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearAllRecords.Name = "btnClearAllRecords"
        Me.btnClearAllRecords.Size = New System.Drawing.Size(31, 32)
        Me.btnClearAllRecords.Text = "初"
        Me.btnClearAllRecords.ToolTipText = "飾り付けを行っていない状態に戻します。"
        '
        'btnClearCompletlyAllRecords
        '
        Me.btnClearCompletlyAllRecords.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClearCompletlyAllRecords.Image = CType(resources.GetObject("btnClearCompletlyAllRecords.Image"), System.Drawing.Image)
        Me.btnClearCompletlyAllRecords.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearCompletlyAllRecords.Name = "btnClearCompletlyAllRecords"
        Me.btnClearCompletlyAllRecords.Size = New System.Drawing.Size(24, 32)
        Me.btnClearCompletlyAllRecords.Text = "完"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMain, Me.mnuReLoad})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(700, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuMain
        '
        Me.mnuMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuS1CoodinatesLine, Me.mnuS1GridLine, Me.mnuS1UndoRecord, Me.mnuS1ClearAllRecords, Me.mnuS1Option, Me.ToolStripSeparator1, Me.mnuS1End})
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(53, 22)
        Me.mnuMain.Text = "menu"
        '
        'mnuS1CoodinatesLine
        '
        Me.mnuS1CoodinatesLine.Name = "mnuS1CoodinatesLine"
        Me.mnuS1CoodinatesLine.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1CoodinatesLine.Text = "CoordinatesLine"
        '
        'mnuS1GridLine
        '
        Me.mnuS1GridLine.Name = "mnuS1GridLine"
        Me.mnuS1GridLine.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1GridLine.Text = "GridLine"
        '
        'mnuS1UndoRecord
        '
        Me.mnuS1UndoRecord.Name = "mnuS1UndoRecord"
        Me.mnuS1UndoRecord.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1UndoRecord.Text = "Undo Record"
        '
        'mnuS1ClearAllRecords
        '
        Me.mnuS1ClearAllRecords.Name = "mnuS1ClearAllRecords"
        Me.mnuS1ClearAllRecords.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1ClearAllRecords.Text = "Clear All Records"
        '
        'mnuS1Option
        '
        Me.mnuS1Option.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuS2LoadStamps, Me.mnuS2LoadImages, Me.mnuS2ReLoadStampsImages, Me.mnuS2OutputImages})
        Me.mnuS1Option.Name = "mnuS1Option"
        Me.mnuS1Option.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1Option.Text = "Option"
        '
        'mnuS2LoadStamps
        '
        Me.mnuS2LoadStamps.Name = "mnuS2LoadStamps"
        Me.mnuS2LoadStamps.Size = New System.Drawing.Size(216, 22)
        Me.mnuS2LoadStamps.Text = "Load Stamps"
        '
        'mnuS2LoadImages
        '
        Me.mnuS2LoadImages.Name = "mnuS2LoadImages"
        Me.mnuS2LoadImages.Size = New System.Drawing.Size(216, 22)
        Me.mnuS2LoadImages.Text = "Load Images"
        '
        'mnuS2ReLoadStampsImages
        '
        Me.mnuS2ReLoadStampsImages.Name = "mnuS2ReLoadStampsImages"
        Me.mnuS2ReLoadStampsImages.Size = New System.Drawing.Size(216, 22)
        Me.mnuS2ReLoadStampsImages.Text = "ReLoad Stamps Images"
        '
        'mnuS2OutputImages
        '
        Me.mnuS2OutputImages.Name = "mnuS2OutputImages"
        Me.mnuS2OutputImages.Size = New System.Drawing.Size(216, 22)
        Me.mnuS2OutputImages.Text = "Output Images"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(171, 6)
        '
        'mnuS1End
        '
        Me.mnuS1End.Name = "mnuS1End"
        Me.mnuS1End.Size = New System.Drawing.Size(174, 22)
        Me.mnuS1End.Text = "End"
        '
        'mnuReLoad
        '
        Me.mnuReLoad.Name = "mnuReLoad"
        Me.mnuReLoad.Size = New System.Drawing.Size(56, 22)
        Me.mnuReLoad.Text = "reload"
        '
        'uctDrawing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1_frame)
        Me.Name = "uctDrawing"
        Me.Size = New System.Drawing.Size(700, 521)
        Me.Panel1_frame.ResumeLayout(False)
        Me.Panel1_frame.PerformLayout()
        Me.pnlLayerTable.ResumeLayout(False)
        CType(Me.dgvLayerTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.pnlSelectItem.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxStamp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
