<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TsBtnHome = New System.Windows.Forms.ToolStripButton()
        Me.TsBtnAbout = New System.Windows.Forms.ToolStripButton()
        Me.FbdBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTipManager = New System.Windows.Forms.ToolTip(Me.components)
        Me.RdbUpdateToPep = New System.Windows.Forms.RadioButton()
        Me.BtnUpdateCustom = New System.Windows.Forms.Button()
        Me.BtnLinkDownloadLog = New System.Windows.Forms.LinkLabel()
        Me.TxtRootOutputFolder = New System.Windows.Forms.TextBox()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.PnlUpdateMode = New System.Windows.Forms.Panel()
        Me.RdbUpdateToCustomFolder = New System.Windows.Forms.RadioButton()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineSeperatorUpdateMode = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineSepOuter = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.PnlPepInfo = New System.Windows.Forms.Panel()
        Me.LblPepVersion = New System.Windows.Forms.Label()
        Me.TxtPepFolder = New System.Windows.Forms.TextBox()
        Me.LblApdStatus = New System.Windows.Forms.Label()
        Me.TxtApdStatus = New System.Windows.Forms.TextBox()
        Me.LblPepFolder = New System.Windows.Forms.Label()
        Me.TxtPepVersion = New System.Windows.Forms.TextBox()
        Me.BtnUpdatePep = New System.Windows.Forms.Button()
        Me.PnlCustomFolder = New System.Windows.Forms.Panel()
        Me.LblRootOutputFolder = New System.Windows.Forms.Label()
        Me.BtnBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.PnlBottom = New System.Windows.Forms.Panel()
        Me.PicSeat = New System.Windows.Forms.PictureBox()
        Me.PnlLog = New System.Windows.Forms.Panel()
        Me.LblUpdateResult = New System.Windows.Forms.Label()
        Me.RtfUserLog = New System.Windows.Forms.RichTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TsUpdateProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.TsStatusCopyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnLinkShowDetailledLog = New System.Windows.Forms.LinkLabel()
        Me.ToolStrip1.SuspendLayout
        Me.pnlTop.SuspendLayout
        Me.PnlUpdateMode.SuspendLayout
        Me.PnlPepInfo.SuspendLayout
        Me.PnlCustomFolder.SuspendLayout
        Me.PnlBottom.SuspendLayout
        CType(Me.PicSeat,System.ComponentModel.ISupportInitialize).BeginInit
        Me.PnlLog.SuspendLayout
        Me.StatusStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "home.jpg")
        Me.ImageList1.Images.SetKeyName(1, "Log.png")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsBtnHome, Me.TsBtnAbout})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(37, 461)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TsBtnHome
        '
        Me.TsBtnHome.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtnHome.Enabled = false
        Me.TsBtnHome.Image = My.Resources.Resources.home
        Me.TsBtnHome.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TsBtnHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtnHome.Name = "TsBtnHome"
        Me.TsBtnHome.Size = New System.Drawing.Size(36, 36)
        Me.TsBtnHome.Text = "Home"
        '
        'TsBtnAbout
        '
        Me.TsBtnAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtnAbout.Image = My.Resources.Resources.Log
        Me.TsBtnAbout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TsBtnAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtnAbout.Name = "TsBtnAbout"
        Me.TsBtnAbout.Size = New System.Drawing.Size(36, 37)
        Me.TsBtnAbout.Text = "About"
        '
        'ToolTipManager
        '
        Me.ToolTipManager.AutoPopDelay = 50000
        Me.ToolTipManager.InitialDelay = 500
        Me.ToolTipManager.IsBalloon = true
        Me.ToolTipManager.ReshowDelay = 100
        Me.ToolTipManager.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipManager.ToolTipTitle = "APD2PEP"
        '
        'RdbUpdateToPep
        '
        Me.RdbUpdateToPep.Appearance = System.Windows.Forms.Appearance.Button
        Me.RdbUpdateToPep.Checked = true
        Me.RdbUpdateToPep.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RdbUpdateToPep.FlatAppearance.BorderSize = 0
        Me.RdbUpdateToPep.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.RdbUpdateToPep.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.RdbUpdateToPep.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RdbUpdateToPep.Location = New System.Drawing.Point(2, 0)
        Me.RdbUpdateToPep.Margin = New System.Windows.Forms.Padding(0)
        Me.RdbUpdateToPep.Name = "RdbUpdateToPep"
        Me.RdbUpdateToPep.Size = New System.Drawing.Size(128, 23)
        Me.RdbUpdateToPep.TabIndex = 3
        Me.RdbUpdateToPep.TabStop = true
        Me.RdbUpdateToPep.Text = "Update data in PEP"
        Me.RdbUpdateToPep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RdbUpdateToPep.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ToolTipManager.SetToolTip(Me.RdbUpdateToPep, "Update data in PEP")
        Me.RdbUpdateToPep.UseVisualStyleBackColor = true
        '
        'BtnUpdateCustom
        '
        Me.BtnUpdateCustom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BtnUpdateCustom.BackColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        Me.BtnUpdateCustom.FlatAppearance.BorderSize = 0
        Me.BtnUpdateCustom.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.BtnUpdateCustom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUpdateCustom.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BtnUpdateCustom.ForeColor = System.Drawing.Color.White
        Me.BtnUpdateCustom.Location = New System.Drawing.Point(790, 36)
        Me.BtnUpdateCustom.MaximumSize = New System.Drawing.Size(122, 0)
        Me.BtnUpdateCustom.MinimumSize = New System.Drawing.Size(122, 34)
        Me.BtnUpdateCustom.Name = "BtnUpdateCustom"
        Me.BtnUpdateCustom.Size = New System.Drawing.Size(122, 34)
        Me.BtnUpdateCustom.TabIndex = 14
        Me.BtnUpdateCustom.Text = "&UPDATE"
        Me.ToolTipManager.SetToolTip(Me.BtnUpdateCustom, "Launch update process")
        Me.BtnUpdateCustom.UseVisualStyleBackColor = true
        '
        'BtnLinkDownloadLog
        '
        Me.BtnLinkDownloadLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BtnLinkDownloadLog.AutoSize = true
        Me.BtnLinkDownloadLog.BackColor = System.Drawing.Color.Transparent
        Me.BtnLinkDownloadLog.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BtnLinkDownloadLog.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.BtnLinkDownloadLog.LinkColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        Me.BtnLinkDownloadLog.Location = New System.Drawing.Point(691, 21)
        Me.BtnLinkDownloadLog.Name = "BtnLinkDownloadLog"
        Me.BtnLinkDownloadLog.Size = New System.Drawing.Size(173, 15)
        Me.BtnLinkDownloadLog.TabIndex = 17
        Me.BtnLinkDownloadLog.TabStop = true
        Me.BtnLinkDownloadLog.Text = "DOWNLOAD DETAILED LOG"
        Me.ToolTipManager.SetToolTip(Me.BtnLinkDownloadLog, "We recommend that you download and share it with Ralsaro support in case of failu"& _ 
        "re")
        Me.BtnLinkDownloadLog.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        '
        'TxtRootOutputFolder
        '
        Me.TxtRootOutputFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TxtRootOutputFolder.BackColor = System.Drawing.Color.White
        Me.TxtRootOutputFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TxtRootOutputFolder.Location = New System.Drawing.Point(107, 3)
        Me.TxtRootOutputFolder.MinimumSize = New System.Drawing.Size(100, 4)
        Me.TxtRootOutputFolder.Name = "TxtRootOutputFolder"
        Me.TxtRootOutputFolder.ReadOnly = true
        Me.TxtRootOutputFolder.Size = New System.Drawing.Size(215, 22)
        Me.TxtRootOutputFolder.TabIndex = 11
        Me.TxtRootOutputFolder.TabStop = false
        Me.ToolTipManager.SetToolTip(Me.TxtRootOutputFolder, "Custom destination folder")
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlTop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.BackgroundImage = My.Resources.Resources.Gradient_Top
        Me.pnlTop.Controls.Add(Me.PnlUpdateMode)
        Me.pnlTop.Controls.Add(Me.ShapeContainer1)
        Me.pnlTop.Controls.Add(Me.PnlPepInfo)
        Me.pnlTop.Controls.Add(Me.BtnUpdatePep)
        Me.pnlTop.Controls.Add(Me.BtnUpdateCustom)
        Me.pnlTop.Controls.Add(Me.PnlCustomFolder)
        Me.pnlTop.Location = New System.Drawing.Point(37, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(936, 98)
        Me.pnlTop.TabIndex = 2
        '
        'PnlUpdateMode
        '
        Me.PnlUpdateMode.AutoSize = true
        Me.PnlUpdateMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlUpdateMode.Controls.Add(Me.RdbUpdateToPep)
        Me.PnlUpdateMode.Controls.Add(Me.RdbUpdateToCustomFolder)
        Me.PnlUpdateMode.Controls.Add(Me.ShapeContainer2)
        Me.PnlUpdateMode.Location = New System.Drawing.Point(13, 36)
        Me.PnlUpdateMode.Name = "PnlUpdateMode"
        Me.PnlUpdateMode.Size = New System.Drawing.Size(321, 26)
        Me.PnlUpdateMode.TabIndex = 3
        '
        'RdbUpdateToCustomFolder
        '
        Me.RdbUpdateToCustomFolder.Appearance = System.Windows.Forms.Appearance.Button
        Me.RdbUpdateToCustomFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RdbUpdateToCustomFolder.FlatAppearance.BorderSize = 0
        Me.RdbUpdateToCustomFolder.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.RdbUpdateToCustomFolder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.RdbUpdateToCustomFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RdbUpdateToCustomFolder.Location = New System.Drawing.Point(131, 0)
        Me.RdbUpdateToCustomFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.RdbUpdateToCustomFolder.Name = "RdbUpdateToCustomFolder"
        Me.RdbUpdateToCustomFolder.Size = New System.Drawing.Size(187, 23)
        Me.RdbUpdateToCustomFolder.TabIndex = 4
        Me.RdbUpdateToCustomFolder.Text = "Update data to custom folder"
        Me.RdbUpdateToCustomFolder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RdbUpdateToCustomFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.RdbUpdateToCustomFolder.UseVisualStyleBackColor = true
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineSeperatorUpdateMode})
        Me.ShapeContainer2.Size = New System.Drawing.Size(319, 24)
        Me.ShapeContainer2.TabIndex = 13
        Me.ShapeContainer2.TabStop = false
        '
        'LineSeperatorUpdateMode
        '
        Me.LineSeperatorUpdateMode.Name = "LineSeperatorUpdateMode"
        Me.LineSeperatorUpdateMode.X1 = 130
        Me.LineSeperatorUpdateMode.X2 = 130
        Me.LineSeperatorUpdateMode.Y1 = 7
        Me.LineSeperatorUpdateMode.Y2 = 19
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineSepOuter})
        Me.ShapeContainer1.Size = New System.Drawing.Size(936, 98)
        Me.ShapeContainer1.TabIndex = 15
        Me.ShapeContainer1.TabStop = false
        '
        'LineSepOuter
        '
        Me.LineSepOuter.Name = "LineSepOuter"
        Me.LineSepOuter.X1 = 343
        Me.LineSepOuter.X2 = 343
        Me.LineSepOuter.Y1 = 39
        Me.LineSepOuter.Y2 = 58
        '
        'PnlPepInfo
        '
        Me.PnlPepInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PnlPepInfo.Controls.Add(Me.LblPepVersion)
        Me.PnlPepInfo.Controls.Add(Me.TxtPepFolder)
        Me.PnlPepInfo.Controls.Add(Me.LblApdStatus)
        Me.PnlPepInfo.Controls.Add(Me.TxtApdStatus)
        Me.PnlPepInfo.Controls.Add(Me.LblPepFolder)
        Me.PnlPepInfo.Controls.Add(Me.TxtPepVersion)
        Me.PnlPepInfo.Location = New System.Drawing.Point(344, 34)
        Me.PnlPepInfo.Name = "PnlPepInfo"
        Me.PnlPepInfo.Size = New System.Drawing.Size(416, 34)
        Me.PnlPepInfo.TabIndex = 13
        '
        'LblPepVersion
        '
        Me.LblPepVersion.ForeColor = System.Drawing.Color.Black
        Me.LblPepVersion.Location = New System.Drawing.Point(3, 0)
        Me.LblPepVersion.Name = "LblPepVersion"
        Me.LblPepVersion.Size = New System.Drawing.Size(122, 13)
        Me.LblPepVersion.TabIndex = 5
        Me.LblPepVersion.Text = "Detected PEP version : "
        Me.LblPepVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPepFolder
        '
        Me.TxtPepFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TxtPepFolder.BackColor = System.Drawing.Color.White
        Me.TxtPepFolder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPepFolder.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TxtPepFolder.Location = New System.Drawing.Point(130, 21)
        Me.TxtPepFolder.Multiline = true
        Me.TxtPepFolder.Name = "TxtPepFolder"
        Me.TxtPepFolder.ReadOnly = true
        Me.TxtPepFolder.Size = New System.Drawing.Size(353, 39)
        Me.TxtPepFolder.TabIndex = 8
        Me.TxtPepFolder.TabStop = false
        Me.TxtPepFolder.Text = "C:\Program Files(X86)\....\PEP"
        '
        'LblApdStatus
        '
        Me.LblApdStatus.AutoSize = true
        Me.LblApdStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(149,Byte),Integer), CType(CType(149,Byte),Integer), CType(CType(149,Byte),Integer))
        Me.LblApdStatus.Location = New System.Drawing.Point(276, 4)
        Me.LblApdStatus.Name = "LblApdStatus"
        Me.LblApdStatus.Size = New System.Drawing.Size(114, 13)
        Me.LblApdStatus.TabIndex = 3
        Me.LblApdStatus.Text = "APD package status :"
        Me.LblApdStatus.Visible = false
        '
        'TxtApdStatus
        '
        Me.TxtApdStatus.BackColor = System.Drawing.Color.White
        Me.TxtApdStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtApdStatus.Location = New System.Drawing.Point(393, 4)
        Me.TxtApdStatus.Name = "TxtApdStatus"
        Me.TxtApdStatus.ReadOnly = true
        Me.TxtApdStatus.Size = New System.Drawing.Size(63, 15)
        Me.TxtApdStatus.TabIndex = 4
        Me.TxtApdStatus.TabStop = false
        Me.TxtApdStatus.Text = "Failed"
        Me.TxtApdStatus.Visible = false
        '
        'LblPepFolder
        '
        Me.LblPepFolder.ForeColor = System.Drawing.Color.Black
        Me.LblPepFolder.Location = New System.Drawing.Point(3, 21)
        Me.LblPepFolder.Name = "LblPepFolder"
        Me.LblPepFolder.Size = New System.Drawing.Size(121, 13)
        Me.LblPepFolder.TabIndex = 7
        Me.LblPepFolder.Text = "Detected PEP folder :"
        Me.LblPepFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtPepVersion
        '
        Me.TxtPepVersion.BackColor = System.Drawing.Color.White
        Me.TxtPepVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPepVersion.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TxtPepVersion.Location = New System.Drawing.Point(131, 0)
        Me.TxtPepVersion.Name = "TxtPepVersion"
        Me.TxtPepVersion.ReadOnly = true
        Me.TxtPepVersion.Size = New System.Drawing.Size(270, 15)
        Me.TxtPepVersion.TabIndex = 6
        Me.TxtPepVersion.TabStop = false
        Me.TxtPepVersion.Text = "X.X.XXXX"
        '
        'BtnUpdatePep
        '
        Me.BtnUpdatePep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BtnUpdatePep.BackColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        Me.BtnUpdatePep.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.BtnUpdatePep.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUpdatePep.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BtnUpdatePep.ForeColor = System.Drawing.Color.White
        Me.BtnUpdatePep.Location = New System.Drawing.Point(791, 36)
        Me.BtnUpdatePep.MaximumSize = New System.Drawing.Size(122, 34)
        Me.BtnUpdatePep.MinimumSize = New System.Drawing.Size(122, 34)
        Me.BtnUpdatePep.Name = "BtnUpdatePep"
        Me.BtnUpdatePep.Size = New System.Drawing.Size(122, 34)
        Me.BtnUpdatePep.TabIndex = 13
        Me.BtnUpdatePep.Text = "&UPDATE"
        Me.BtnUpdatePep.UseVisualStyleBackColor = false
        '
        'PnlCustomFolder
        '
        Me.PnlCustomFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PnlCustomFolder.Controls.Add(Me.LblRootOutputFolder)
        Me.PnlCustomFolder.Controls.Add(Me.TxtRootOutputFolder)
        Me.PnlCustomFolder.Controls.Add(Me.BtnBrowseOutputFolder)
        Me.PnlCustomFolder.Location = New System.Drawing.Point(347, 34)
        Me.PnlCustomFolder.Name = "PnlCustomFolder"
        Me.PnlCustomFolder.Size = New System.Drawing.Size(414, 34)
        Me.PnlCustomFolder.TabIndex = 9
        '
        'LblRootOutputFolder
        '
        Me.LblRootOutputFolder.Location = New System.Drawing.Point(0, 8)
        Me.LblRootOutputFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.LblRootOutputFolder.Name = "LblRootOutputFolder"
        Me.LblRootOutputFolder.Size = New System.Drawing.Size(101, 13)
        Me.LblRootOutputFolder.TabIndex = 10
        Me.LblRootOutputFolder.Text = "Destination folder"
        Me.LblRootOutputFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnBrowseOutputFolder
        '
        Me.BtnBrowseOutputFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BtnBrowseOutputFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        Me.BtnBrowseOutputFolder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.BtnBrowseOutputFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseOutputFolder.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BtnBrowseOutputFolder.ForeColor = System.Drawing.Color.White
        Me.BtnBrowseOutputFolder.Location = New System.Drawing.Point(325, 2)
        Me.BtnBrowseOutputFolder.Name = "BtnBrowseOutputFolder"
        Me.BtnBrowseOutputFolder.Size = New System.Drawing.Size(73, 23)
        Me.BtnBrowseOutputFolder.TabIndex = 12
        Me.BtnBrowseOutputFolder.Text = "BROWSE"
        Me.BtnBrowseOutputFolder.UseVisualStyleBackColor = false
        '
        'PnlBottom
        '
        Me.PnlBottom.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PnlBottom.BackgroundImage = My.Resources.Resources.gradient_bottom
        Me.PnlBottom.Controls.Add(Me.PicSeat)
        Me.PnlBottom.Controls.Add(Me.PnlLog)
        Me.PnlBottom.Controls.Add(Me.StatusStrip1)
        Me.PnlBottom.Controls.Add(Me.BtnLinkShowDetailledLog)
        Me.PnlBottom.Location = New System.Drawing.Point(37, 101)
        Me.PnlBottom.Name = "PnlBottom"
        Me.PnlBottom.Size = New System.Drawing.Size(936, 360)
        Me.PnlBottom.TabIndex = 15
        '
        'PicSeat
        '
        Me.PicSeat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PicSeat.BackColor = System.Drawing.Color.Transparent
        Me.PicSeat.Image = My.Resources.Resources.Home_Seat
        Me.PicSeat.Location = New System.Drawing.Point(355, 24)
        Me.PicSeat.MinimumSize = New System.Drawing.Size(267, 0)
        Me.PicSeat.Name = "PicSeat"
        Me.PicSeat.Size = New System.Drawing.Size(267, 300)
        Me.PicSeat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicSeat.TabIndex = 22
        Me.PicSeat.TabStop = false
        '
        'PnlLog
        '
        Me.PnlLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.PnlLog.Controls.Add(Me.LblUpdateResult)
        Me.PnlLog.Controls.Add(Me.RtfUserLog)
        Me.PnlLog.Controls.Add(Me.BtnLinkDownloadLog)
        Me.PnlLog.Location = New System.Drawing.Point(29, 35)
        Me.PnlLog.Name = "PnlLog"
        Me.PnlLog.Size = New System.Drawing.Size(875, 289)
        Me.PnlLog.TabIndex = 21
        Me.PnlLog.Visible = false
        '
        'LblUpdateResult
        '
        Me.LblUpdateResult.AutoSize = true
        Me.LblUpdateResult.BackColor = System.Drawing.Color.Transparent
        Me.LblUpdateResult.Font = New System.Drawing.Font("Segoe UI", 10!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LblUpdateResult.ForeColor = System.Drawing.Color.Lime
        Me.LblUpdateResult.Location = New System.Drawing.Point(10, 15)
        Me.LblUpdateResult.Name = "LblUpdateResult"
        Me.LblUpdateResult.Size = New System.Drawing.Size(102, 19)
        Me.LblUpdateResult.TabIndex = 3
        Me.LblUpdateResult.Text = "Update Result"
        '
        'RtfUserLog
        '
        Me.RtfUserLog.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.RtfUserLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.RtfUserLog.AutoWordSelection = true
        Me.RtfUserLog.BackColor = System.Drawing.Color.White
        Me.RtfUserLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtfUserLog.DetectUrls = false
        Me.RtfUserLog.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.RtfUserLog.Location = New System.Drawing.Point(0, 51)
        Me.RtfUserLog.Name = "RtfUserLog"
        Me.RtfUserLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RtfUserLog.ShowSelectionMargin = true
        Me.RtfUserLog.Size = New System.Drawing.Size(875, 238)
        Me.RtfUserLog.TabIndex = 18
        Me.RtfUserLog.Text = "demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "&Global.Microsoft.VisualBasic.ChrW(10)&"demo l"& _ 
        "og "&Global.Microsoft.VisualBasic.ChrW(10)&"demo log "
        Me.RtfUserLog.WordWrap = false
        Me.RtfUserLog.ZoomFactor = 1.25!
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsUpdateProgress, Me.TsStatusCopyright})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 338)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(936, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TsUpdateProgress
        '
        Me.TsUpdateProgress.Name = "TsUpdateProgress"
        Me.TsUpdateProgress.Size = New System.Drawing.Size(200, 16)
        Me.TsUpdateProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.TsUpdateProgress.Value = 50
        '
        'TsStatusCopyright
        '
        Me.TsStatusCopyright.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TsStatusCopyright.ForeColor = System.Drawing.Color.Black
        Me.TsStatusCopyright.Name = "TsStatusCopyright"
        Me.TsStatusCopyright.Size = New System.Drawing.Size(719, 17)
        Me.TsStatusCopyright.Spring = true
        Me.TsStatusCopyright.Text = "Copyright © "
        Me.TsStatusCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnLinkShowDetailledLog
        '
        Me.BtnLinkShowDetailledLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BtnLinkShowDetailledLog.AutoSize = true
        Me.BtnLinkShowDetailledLog.BackColor = System.Drawing.Color.Transparent
        Me.BtnLinkShowDetailledLog.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BtnLinkShowDetailledLog.LinkColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        Me.BtnLinkShowDetailledLog.Location = New System.Drawing.Point(688, 11)
        Me.BtnLinkShowDetailledLog.Name = "BtnLinkShowDetailledLog"
        Me.BtnLinkShowDetailledLog.Size = New System.Drawing.Size(214, 15)
        Me.BtnLinkShowDetailledLog.TabIndex = 16
        Me.BtnLinkShowDetailledLog.TabStop = true
        Me.BtnLinkShowDetailledLog.Text = "SHOW DETAILED LOG (debug only)"
        Me.BtnLinkShowDetailledLog.Visible = false
        Me.BtnLinkShowDetailledLog.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(105,Byte),Integer), CType(CType(105,Byte),Integer), CType(CType(238,Byte),Integer))
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(973, 461)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.PnlBottom)
        Me.DoubleBuffered = true
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(880, 500)
        Me.Name = "FrmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "APD2PEP Update performance data -  v1.0.0"
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.pnlTop.ResumeLayout(false)
        Me.pnlTop.PerformLayout
        Me.PnlUpdateMode.ResumeLayout(false)
        Me.PnlPepInfo.ResumeLayout(false)
        Me.PnlPepInfo.PerformLayout
        Me.PnlCustomFolder.ResumeLayout(false)
        Me.PnlCustomFolder.PerformLayout
        Me.PnlBottom.ResumeLayout(false)
        Me.PnlBottom.PerformLayout
        CType(Me.PicSeat,System.ComponentModel.ISupportInitialize).EndInit
        Me.PnlLog.ResumeLayout(false)
        Me.PnlLog.PerformLayout
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Private WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Private WithEvents TsStatusCopyright As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents RtfUserLog As System.Windows.Forms.RichTextBox
    Private WithEvents TsUpdateProgress As System.Windows.Forms.ToolStripProgressBar
    Private WithEvents FbdBrowser As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents pnlTop As System.Windows.Forms.Panel
    Private WithEvents ToolTipManager As System.Windows.Forms.ToolTip
    Friend WithEvents BtnLinkDownloadLog As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TsBtnHome As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsBtnAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PnlBottom As System.Windows.Forms.Panel
    Private WithEvents BtnUpdateCustom As System.Windows.Forms.Button
    Friend WithEvents PnlUpdateMode As System.Windows.Forms.Panel
    Friend WithEvents RdbUpdateToCustomFolder As System.Windows.Forms.RadioButton
    Friend WithEvents RdbUpdateToPep As System.Windows.Forms.RadioButton
    Private WithEvents LblPepVersion As System.Windows.Forms.Label
    Private WithEvents TxtPepVersion As System.Windows.Forms.TextBox
    Private WithEvents TxtPepFolder As System.Windows.Forms.TextBox
    Private WithEvents LblApdStatus As System.Windows.Forms.Label
    Private WithEvents LblPepFolder As System.Windows.Forms.Label
    Private WithEvents BtnUpdatePep As System.Windows.Forms.Button
    Private WithEvents TxtApdStatus As System.Windows.Forms.TextBox
    Friend WithEvents BtnLinkShowDetailledLog As System.Windows.Forms.LinkLabel
    Private WithEvents LblUpdateResult As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents PnlPepInfo As System.Windows.Forms.Panel
    Friend WithEvents PnlLog As System.Windows.Forms.Panel
    Friend WithEvents PicSeat As System.Windows.Forms.PictureBox
    Friend WithEvents PnlCustomFolder As System.Windows.Forms.Panel
    Private WithEvents LblRootOutputFolder As System.Windows.Forms.Label
    Private WithEvents TxtRootOutputFolder As System.Windows.Forms.TextBox
    Private WithEvents BtnBrowseOutputFolder As System.Windows.Forms.Button
    Private WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineSeperatorUpdateMode As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineSepOuter As Microsoft.VisualBasic.PowerPacks.LineShape

End Class
