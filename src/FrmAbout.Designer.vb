<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbout
    Inherits System.Windows.Forms.Form

    'Form irherite substitue la mthode Dispose pour nettoyer la liste des composants.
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

    'REMARQUE : la procdure suivante est requise par le Concepteur Windows Form
    'Elle peut tre modifie  l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas  l'aide de l'diteur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAbout))
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.LblGrpDeveloppement = New System.Windows.Forms.Label()
        Me.pictureBox3 = New System.Windows.Forms.PictureBox()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.pictureBox4 = New System.Windows.Forms.PictureBox()
        Me.LblGrpSupport = New System.Windows.Forms.Label()
        Me.LblSupportName = New System.Windows.Forms.Label()
        Me.BtnReport = New System.Windows.Forms.Button()
        Me.LblSupportLink = New System.Windows.Forms.Label()
        Me.pnlPasserelle = New System.Windows.Forms.Panel()
        Me.panel5 = New System.Windows.Forms.Panel()
        Me.LblGrpContact = New System.Windows.Forms.Label()
        Me.LblContactTypeHeader = New System.Windows.Forms.Label()
        Me.LblContactType = New System.Windows.Forms.Label()
        Me.LblOwnerNameHeader = New System.Windows.Forms.Label()
        Me.LblContactName = New System.Windows.Forms.Label()
        Me.LblContactMailHeader = New System.Windows.Forms.Label()
        Me.LblContactMail = New System.Windows.Forms.Label()
        Me.lblAppTitle = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.LblGrpApplication = New System.Windows.Forms.Label()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.panel2 = New System.Windows.Forms.Panel()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel4.SuspendLayout()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPasserelle.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.flowLayoutPanel1.SuspendLayout()
        Me.panel3.SuspendLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.ForeColor = System.Drawing.Color.White
        Me.BtnClose.Location = New System.Drawing.Point(189, 6)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(63, 23)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'LblGrpDeveloppement
        '
        Me.LblGrpDeveloppement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrpDeveloppement.Location = New System.Drawing.Point(5, 6)
        Me.LblGrpDeveloppement.Name = "LblGrpDeveloppement"
        Me.LblGrpDeveloppement.Size = New System.Drawing.Size(108, 26)
        Me.LblGrpDeveloppement.TabIndex = 34
        Me.LblGrpDeveloppement.Text = "Development"
        '
        'pictureBox3
        '
        Me.pictureBox3.Image = CType(resources.GetObject("pictureBox3.Image"), System.Drawing.Image)
        Me.pictureBox3.Location = New System.Drawing.Point(143, 25)
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Size = New System.Drawing.Size(83, 25)
        Me.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox3.TabIndex = 35
        Me.pictureBox3.TabStop = False
        '
        'panel4
        '
        Me.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel4.Controls.Add(Me.LblGrpDeveloppement)
        Me.panel4.Controls.Add(Me.pictureBox4)
        Me.panel4.Controls.Add(Me.pictureBox3)
        Me.panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel4.Location = New System.Drawing.Point(3, 110)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(437, 69)
        Me.panel4.TabIndex = 49
        '
        'pictureBox4
        '
        Me.pictureBox4.Image = CType(resources.GetObject("pictureBox4.Image"), System.Drawing.Image)
        Me.pictureBox4.Location = New System.Drawing.Point(257, 15)
        Me.pictureBox4.Name = "pictureBox4"
        Me.pictureBox4.Size = New System.Drawing.Size(71, 35)
        Me.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox4.TabIndex = 36
        Me.pictureBox4.TabStop = False
        '
        'LblGrpSupport
        '
        Me.LblGrpSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrpSupport.Location = New System.Drawing.Point(5, 8)
        Me.LblGrpSupport.Name = "LblGrpSupport"
        Me.LblGrpSupport.Size = New System.Drawing.Size(57, 26)
        Me.LblGrpSupport.TabIndex = 37
        Me.LblGrpSupport.Text = "Support"
        '
        'LblSupportName
        '
        Me.LblSupportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSupportName.Location = New System.Drawing.Point(42, 25)
        Me.LblSupportName.Name = "LblSupportName"
        Me.LblSupportName.Size = New System.Drawing.Size(184, 26)
        Me.LblSupportName.TabIndex = 44
        Me.LblSupportName.Text = "Passerelle"
        Me.LblSupportName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnReport
        '
        Me.BtnReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.BtnReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnReport.ForeColor = System.Drawing.Color.White
        Me.BtnReport.Location = New System.Drawing.Point(246, 39)
        Me.BtnReport.Name = "BtnReport"
        Me.BtnReport.Size = New System.Drawing.Size(134, 23)
        Me.BtnReport.TabIndex = 46
        Me.BtnReport.Text = "Report a problem"
        Me.BtnReport.UseVisualStyleBackColor = False
        '
        'LblSupportLink
        '
        Me.LblSupportLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSupportLink.Location = New System.Drawing.Point(42, 51)
        Me.LblSupportLink.Name = "LblSupportLink"
        Me.LblSupportLink.Size = New System.Drawing.Size(184, 26)
        Me.LblSupportLink.TabIndex = 45
        Me.LblSupportLink.Text = "https://passerelle.example"
        Me.LblSupportLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlPasserelle
        '
        Me.pnlPasserelle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPasserelle.Controls.Add(Me.LblGrpSupport)
        Me.pnlPasserelle.Controls.Add(Me.LblSupportName)
        Me.pnlPasserelle.Controls.Add(Me.BtnReport)
        Me.pnlPasserelle.Controls.Add(Me.LblSupportLink)
        Me.pnlPasserelle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPasserelle.Location = New System.Drawing.Point(3, 348)
        Me.pnlPasserelle.Name = "pnlPasserelle"
        Me.pnlPasserelle.Size = New System.Drawing.Size(437, 91)
        Me.pnlPasserelle.TabIndex = 47
        Me.pnlPasserelle.Visible = False
        '
        'panel5
        '
        Me.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel5.Controls.Add(Me.LblGrpContact)
        Me.panel5.Controls.Add(Me.LblContactTypeHeader)
        Me.panel5.Controls.Add(Me.LblContactType)
        Me.panel5.Controls.Add(Me.LblOwnerNameHeader)
        Me.panel5.Controls.Add(Me.LblContactName)
        Me.panel5.Controls.Add(Me.LblContactMailHeader)
        Me.panel5.Controls.Add(Me.LblContactMail)
        Me.panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel5.Location = New System.Drawing.Point(3, 226)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(437, 116)
        Me.panel5.TabIndex = 44
        Me.panel5.Visible = False
        '
        'LblGrpContact
        '
        Me.LblGrpContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrpContact.Location = New System.Drawing.Point(3, 10)
        Me.LblGrpContact.Name = "LblGrpContact"
        Me.LblGrpContact.Size = New System.Drawing.Size(59, 15)
        Me.LblGrpContact.TabIndex = 37
        Me.LblGrpContact.Text = "Contacts"
        '
        'LblContactTypeHeader
        '
        Me.LblContactTypeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContactTypeHeader.Location = New System.Drawing.Point(40, 25)
        Me.LblContactTypeHeader.Name = "LblContactTypeHeader"
        Me.LblContactTypeHeader.Size = New System.Drawing.Size(184, 26)
        Me.LblContactTypeHeader.TabIndex = 38
        Me.LblContactTypeHeader.Text = "Application owner"
        Me.LblContactTypeHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblContactType
        '
        Me.LblContactType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContactType.Location = New System.Drawing.Point(243, 25)
        Me.LblContactType.Name = "LblContactType"
        Me.LblContactType.Size = New System.Drawing.Size(184, 26)
        Me.LblContactType.TabIndex = 41
        Me.LblContactType.Text = "Small Apps Project Leader"
        Me.LblContactType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblOwnerNameHeader
        '
        Me.LblOwnerNameHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOwnerNameHeader.Location = New System.Drawing.Point(40, 51)
        Me.LblOwnerNameHeader.Name = "LblOwnerNameHeader"
        Me.LblOwnerNameHeader.Size = New System.Drawing.Size(184, 26)
        Me.LblOwnerNameHeader.TabIndex = 39
        Me.LblOwnerNameHeader.Text = "Owner"
        Me.LblOwnerNameHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblContactName
        '
        Me.LblContactName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContactName.Location = New System.Drawing.Point(243, 51)
        Me.LblContactName.Name = "LblContactName"
        Me.LblContactName.Size = New System.Drawing.Size(184, 26)
        Me.LblContactName.TabIndex = 42
        Me.LblContactName.Text = "Owner Name"
        Me.LblContactName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblContactMailHeader
        '
        Me.LblContactMailHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContactMailHeader.Location = New System.Drawing.Point(40, 77)
        Me.LblContactMailHeader.Name = "LblContactMailHeader"
        Me.LblContactMailHeader.Size = New System.Drawing.Size(184, 26)
        Me.LblContactMailHeader.TabIndex = 40
        Me.LblContactMailHeader.Text = "Owner mail"
        Me.LblContactMailHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblContactMail
        '
        Me.LblContactMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContactMail.Location = New System.Drawing.Point(243, 77)
        Me.LblContactMail.Name = "LblContactMail"
        Me.LblContactMail.Size = New System.Drawing.Size(184, 26)
        Me.LblContactMail.TabIndex = 43
        Me.LblContactMail.Text = "owner.mail@"
        Me.LblContactMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAppTitle
        '
        Me.lblAppTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppTitle.Location = New System.Drawing.Point(40, 38)
        Me.lblAppTitle.Name = "lblAppTitle"
        Me.lblAppTitle.Size = New System.Drawing.Size(184, 26)
        Me.lblAppTitle.TabIndex = 31
        Me.lblAppTitle.Text = "Application name"
        Me.lblAppTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.Location = New System.Drawing.Point(361, -116)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OK.TabIndex = 28
        Me.BTN_OK.Text = "Ok"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'flowLayoutPanel1
        '
        Me.flowLayoutPanel1.AutoScroll = True
        Me.flowLayoutPanel1.Controls.Add(Me.panel3)
        Me.flowLayoutPanel1.Controls.Add(Me.panel4)
        Me.flowLayoutPanel1.Controls.Add(Me.Panel6)
        Me.flowLayoutPanel1.Controls.Add(Me.panel5)
        Me.flowLayoutPanel1.Controls.Add(Me.pnlPasserelle)
        Me.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowLayoutPanel1.Location = New System.Drawing.Point(10, 10)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New System.Drawing.Size(444, 230)
        Me.flowLayoutPanel1.TabIndex = 48
        '
        'panel3
        '
        Me.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel3.Controls.Add(Me.LblGrpApplication)
        Me.panel3.Controls.Add(Me.BTN_OK)
        Me.panel3.Controls.Add(Me.pictureBox2)
        Me.panel3.Controls.Add(Me.lblAppVersion)
        Me.panel3.Controls.Add(Me.lblAppTitle)
        Me.panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel3.Location = New System.Drawing.Point(3, 3)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(437, 101)
        Me.panel3.TabIndex = 0
        '
        'LblGrpApplication
        '
        Me.LblGrpApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrpApplication.Location = New System.Drawing.Point(3, 12)
        Me.LblGrpApplication.Name = "LblGrpApplication"
        Me.LblGrpApplication.Size = New System.Drawing.Size(110, 26)
        Me.LblGrpApplication.TabIndex = 32
        Me.LblGrpApplication.Text = "Application name"
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(257, 52)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(123, 25)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox2.TabIndex = 33
        Me.pictureBox2.TabStop = False
        '
        'lblAppVersion
        '
        Me.lblAppVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppVersion.Location = New System.Drawing.Point(40, 64)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(184, 26)
        Me.lblAppVersion.TabIndex = 31
        Me.lblAppVersion.Text = "Application version"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BtnClose)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 185)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(437, 35)
        Me.Panel6.TabIndex = 51
        '
        'panel2
        '
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.flowLayoutPanel1)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel2.Location = New System.Drawing.Point(0, 0)
        Me.panel2.Name = "panel2"
        Me.panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.panel2.Size = New System.Drawing.Size(466, 252)
        Me.panel2.TabIndex = 33
        '
        'FrmAbout
        '
        Me.AcceptButton = Me.BtnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(466, 252)
        Me.Controls.Add(Me.panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(16, 29)
        Me.Name = "FrmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.TopMost = True
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel4.ResumeLayout(False)
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPasserelle.ResumeLayout(False)
        Me.panel5.ResumeLayout(False)
        Me.flowLayoutPanel1.ResumeLayout(False)
        Me.panel3.ResumeLayout(False)
        Me.panel3.PerformLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Private WithEvents LblGrpDeveloppement As System.Windows.Forms.Label
    Private WithEvents pictureBox3 As System.Windows.Forms.PictureBox
    Private WithEvents panel4 As System.Windows.Forms.Panel
    Private WithEvents pictureBox4 As System.Windows.Forms.PictureBox
    Private WithEvents LblGrpSupport As System.Windows.Forms.Label
    Private WithEvents LblSupportName As System.Windows.Forms.Label
    Private WithEvents BtnReport As System.Windows.Forms.Button
    Private WithEvents LblSupportLink As System.Windows.Forms.Label
    Private WithEvents pnlPasserelle As System.Windows.Forms.Panel
    Private WithEvents panel5 As System.Windows.Forms.Panel
    Private WithEvents LblGrpContact As System.Windows.Forms.Label
    Private WithEvents LblContactMailHeader As System.Windows.Forms.Label
    Private WithEvents LblContactTypeHeader As System.Windows.Forms.Label
    Private WithEvents LblContactName As System.Windows.Forms.Label
    Private WithEvents LblOwnerNameHeader As System.Windows.Forms.Label
    Private WithEvents LblContactType As System.Windows.Forms.Label
    Private WithEvents LblContactMail As System.Windows.Forms.Label
    Private WithEvents lblAppTitle As System.Windows.Forms.Label
    Private WithEvents BTN_OK As System.Windows.Forms.Button
    Private WithEvents flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents panel3 As System.Windows.Forms.Panel
    Private WithEvents LblGrpApplication As System.Windows.Forms.Label
    Private WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents lblAppVersion As System.Windows.Forms.Label
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents Panel6 As System.Windows.Forms.Panel
End Class
