Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lrAbout As CADTeam.Common.LangRes
    Friend WithEvents llbURL As System.Windows.Forms.LinkLabel
    Friend WithEvents llbEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCustomerID As System.Windows.Forms.Label
    Friend WithEvents lblLicenseServer As System.Windows.Forms.Label
    Friend WithEvents lblLicenseID As System.Windows.Forms.Label
    Protected Friend WithEvents picLP As System.Windows.Forms.PictureBox
    Protected Friend WithEvents picSMAP As System.Windows.Forms.PictureBox
    Friend WithEvents txtVersion_XP As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblLicenseIDTit As System.Windows.Forms.Label
    Friend WithEvents lblLicenseServerTit As System.Windows.Forms.Label
    Friend WithEvents lblCustomerIDTit As System.Windows.Forms.Label
    Friend WithEvents lblLicensedToTit As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblLicensedTo As System.Windows.Forms.Label
    Friend WithEvents lblVersionTit As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.llbURL = New System.Windows.Forms.LinkLabel()
        Me.llbEmail = New System.Windows.Forms.LinkLabel()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.txtVersion_XP = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblVersionTit = New System.Windows.Forms.Label()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.picSMAP = New System.Windows.Forms.PictureBox()
        Me.lblLicenseID = New System.Windows.Forms.Label()
        Me.lblLicenseIDTit = New System.Windows.Forms.Label()
        Me.lblLicenseServer = New System.Windows.Forms.Label()
        Me.lblCustomerID = New System.Windows.Forms.Label()
        Me.lblLicenseServerTit = New System.Windows.Forms.Label()
        Me.lblCustomerIDTit = New System.Windows.Forms.Label()
        Me.lblLicensedToTit = New System.Windows.Forms.Label()
        Me.picLP = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lrAbout = New CADTeam.Common.LangRes(Me.components)
        Me.pnlMain.SuspendLayout()
        CType(Me.picSMAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lrAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.White
        Me.lblAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.lblAddress.Location = New System.Drawing.Point(16, 196)
        Me.lrAbout.SetLRSable(Me.lblAddress, CType(1, CADTeam.Common.LRSOption))
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(312, 16)
        Me.lblAddress.TabIndex = 1
        Me.lblAddress.Text = "Sample Street 1 • D-00000 Sampletown "
        '
        'lblCountry
        '
        Me.lblCountry.BackColor = System.Drawing.Color.White
        Me.lblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCountry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.lblCountry.Location = New System.Drawing.Point(16, 212)
        Me.lrAbout.SetLRSable(Me.lblCountry, CType(1, CADTeam.Common.LRSOption))
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(312, 16)
        Me.lblCountry.TabIndex = 2
        Me.lblCountry.Text = "Germany"
        '
        'lblPhone
        '
        Me.lblPhone.BackColor = System.Drawing.Color.White
        Me.lblPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.lblPhone.Location = New System.Drawing.Point(16, 228)
        Me.lrAbout.SetLRSable(Me.lblPhone, CType(1, CADTeam.Common.LRSOption))
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(312, 16)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "Tel.: +00 0000 000000"
        '
        'lblFax
        '
        Me.lblFax.BackColor = System.Drawing.Color.White
        Me.lblFax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.lblFax.Location = New System.Drawing.Point(16, 244)
        Me.lrAbout.SetLRSable(Me.lblFax, CType(1, CADTeam.Common.LRSOption))
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(312, 16)
        Me.lblFax.TabIndex = 4
        Me.lblFax.Text = "Fax: +00 0000 0000"
        '
        'llbURL
        '
        Me.llbURL.BackColor = System.Drawing.Color.White
        Me.llbURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.llbURL.LinkColor = System.Drawing.Color.Black
        Me.llbURL.Location = New System.Drawing.Point(16, 284)
        Me.lrAbout.SetLRSable(Me.llbURL, CType(1, CADTeam.Common.LRSOption))
        Me.llbURL.Name = "llbURL"
        Me.llbURL.Size = New System.Drawing.Size(312, 16)
        Me.llbURL.TabIndex = 11
        Me.llbURL.TabStop = True
        Me.llbURL.Text = "http://www.vendor.example/"
        Me.llbURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llbEmail
        '
        Me.llbEmail.BackColor = System.Drawing.Color.White
        Me.llbEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.llbEmail.LinkColor = System.Drawing.Color.Black
        Me.llbEmail.Location = New System.Drawing.Point(16, 264)
        Me.lrAbout.SetLRSable(Me.llbEmail, CType(1, CADTeam.Common.LRSOption))
        Me.llbEmail.Name = "llbEmail"
        Me.llbEmail.Size = New System.Drawing.Size(312, 16)
        Me.llbEmail.TabIndex = 10
        Me.llbEmail.TabStop = True
        Me.llbEmail.Text = "info@vendor.example"
        Me.llbEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProductName
        '
        Me.lblProductName.BackColor = System.Drawing.Color.FromArgb(CType(CType(137, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.lblProductName.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblProductName.Location = New System.Drawing.Point(44, 20)
        Me.lrAbout.SetLRSable(Me.lblProductName, CType(1, CADTeam.Common.LRSOption))
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(296, 44)
        Me.lblProductName.TabIndex = 0
        Me.lblProductName.Text = "Product name"
        '
        'txtVersion_XP
        '
        Me.txtVersion_XP.BackColor = System.Drawing.Color.FromArgb(CType(CType(137, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.txtVersion_XP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVersion_XP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtVersion_XP.Location = New System.Drawing.Point(148, 76)
        Me.lrAbout.SetLRSable(Me.txtVersion_XP, CType(2, CADTeam.Common.LRSOption))
        Me.txtVersion_XP.Name = "txtVersion_XP"
        Me.txtVersion_XP.ReadOnly = True
        Me.txtVersion_XP.Size = New System.Drawing.Size(160, 16)
        Me.txtVersion_XP.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(480, 320)
        Me.lrAbout.SetLRSable(Me.Button1, CType(1, CADTeam.Common.LRSOption))
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1, 1)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(137, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.lblVersionTit)
        Me.pnlMain.Controls.Add(Me.lblLicensedTo)
        Me.pnlMain.Controls.Add(Me.picSMAP)
        Me.pnlMain.Controls.Add(Me.lblLicenseID)
        Me.pnlMain.Controls.Add(Me.lblLicenseIDTit)
        Me.pnlMain.Controls.Add(Me.lblLicenseServer)
        Me.pnlMain.Controls.Add(Me.lblCustomerID)
        Me.pnlMain.Controls.Add(Me.lblLicenseServerTit)
        Me.pnlMain.Controls.Add(Me.lblCustomerIDTit)
        Me.pnlMain.Controls.Add(Me.lblLicensedToTit)
        Me.pnlMain.Controls.Add(Me.picLP)
        Me.pnlMain.Controls.Add(Me.txtVersion_XP)
        Me.pnlMain.Controls.Add(Me.lblProductName)
        Me.pnlMain.Location = New System.Drawing.Point(-32, -8)
        Me.lrAbout.SetLRSable(Me.pnlMain, CType(1, CADTeam.Common.LRSOption))
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(516, 192)
        Me.pnlMain.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(48, 120)
        Me.lrAbout.SetLRSable(Me.Label1, CType(1, CADTeam.Common.LRSOption))
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 1)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Label1"
        '
        'lblVersionTit
        '
        Me.lblVersionTit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVersionTit.Location = New System.Drawing.Point(48, 76)
        Me.lrAbout.SetLRSable(Me.lblVersionTit, CType(1, CADTeam.Common.LRSOption))
        Me.lblVersionTit.Name = "lblVersionTit"
        Me.lblVersionTit.Size = New System.Drawing.Size(60, 16)
        Me.lblVersionTit.TabIndex = 11
        Me.lblVersionTit.Text = "Version:"
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.Location = New System.Drawing.Point(272, 104)
        Me.lrAbout.SetLRSable(Me.lblLicensedTo, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.Size = New System.Drawing.Size(48, 16)
        Me.lblLicensedTo.TabIndex = 10
        '
        'picSMAP
        '
        Me.picSMAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSMAP.Image = CType(resources.GetObject("picSMAP.Image"), System.Drawing.Image)
        Me.picSMAP.Location = New System.Drawing.Point(328, 16)
        Me.lrAbout.SetLRSable(Me.picSMAP, CType(1, CADTeam.Common.LRSOption))
        Me.picSMAP.Name = "picSMAP"
        Me.picSMAP.Size = New System.Drawing.Size(178, 120)
        Me.picSMAP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSMAP.TabIndex = 9
        Me.picSMAP.TabStop = False
        '
        'lblLicenseID
        '
        Me.lblLicenseID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLicenseID.Location = New System.Drawing.Point(148, 164)
        Me.lrAbout.SetLRSable(Me.lblLicenseID, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicenseID.Name = "lblLicenseID"
        Me.lblLicenseID.Size = New System.Drawing.Size(356, 16)
        Me.lblLicenseID.TabIndex = 8
        '
        'lblLicenseIDTit
        '
        Me.lblLicenseIDTit.Location = New System.Drawing.Point(48, 164)
        Me.lrAbout.SetLRSable(Me.lblLicenseIDTit, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicenseIDTit.Name = "lblLicenseIDTit"
        Me.lblLicenseIDTit.Size = New System.Drawing.Size(96, 16)
        Me.lblLicenseIDTit.TabIndex = 7
        Me.lblLicenseIDTit.Text = "License ID(s):"
        '
        'lblLicenseServer
        '
        Me.lblLicenseServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLicenseServer.Location = New System.Drawing.Point(148, 144)
        Me.lrAbout.SetLRSable(Me.lblLicenseServer, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicenseServer.Name = "lblLicenseServer"
        Me.lblLicenseServer.Size = New System.Drawing.Size(356, 16)
        Me.lblLicenseServer.TabIndex = 6
        '
        'lblCustomerID
        '
        Me.lblCustomerID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCustomerID.Location = New System.Drawing.Point(148, 124)
        Me.lrAbout.SetLRSable(Me.lblCustomerID, CType(1, CADTeam.Common.LRSOption))
        Me.lblCustomerID.Name = "lblCustomerID"
        Me.lblCustomerID.Size = New System.Drawing.Size(176, 16)
        Me.lblCustomerID.TabIndex = 5
        '
        'lblLicenseServerTit
        '
        Me.lblLicenseServerTit.Location = New System.Drawing.Point(48, 144)
        Me.lrAbout.SetLRSable(Me.lblLicenseServerTit, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicenseServerTit.Name = "lblLicenseServerTit"
        Me.lblLicenseServerTit.Size = New System.Drawing.Size(92, 16)
        Me.lblLicenseServerTit.TabIndex = 4
        Me.lblLicenseServerTit.Text = "License server:"
        '
        'lblCustomerIDTit
        '
        Me.lblCustomerIDTit.Location = New System.Drawing.Point(48, 124)
        Me.lrAbout.SetLRSable(Me.lblCustomerIDTit, CType(1, CADTeam.Common.LRSOption))
        Me.lblCustomerIDTit.Name = "lblCustomerIDTit"
        Me.lblCustomerIDTit.Size = New System.Drawing.Size(92, 16)
        Me.lblCustomerIDTit.TabIndex = 3
        Me.lblCustomerIDTit.Text = "Customer:"
        '
        'lblLicensedToTit
        '
        Me.lblLicensedToTit.Location = New System.Drawing.Point(48, 104)
        Me.lrAbout.SetLRSable(Me.lblLicensedToTit, CType(1, CADTeam.Common.LRSOption))
        Me.lblLicensedToTit.Name = "lblLicensedToTit"
        Me.lblLicensedToTit.Size = New System.Drawing.Size(204, 16)
        Me.lblLicensedToTit.TabIndex = 2
        Me.lblLicensedToTit.Text = "This product is licensed to :"
        '
        'picLP
        '
        Me.picLP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLP.Image = CType(resources.GetObject("picLP.Image"), System.Drawing.Image)
        Me.picLP.Location = New System.Drawing.Point(360, 20)
        Me.lrAbout.SetLRSable(Me.picLP, CType(1, CADTeam.Common.LRSOption))
        Me.picLP.Name = "picLP"
        Me.picLP.Size = New System.Drawing.Size(148, 26)
        Me.picLP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLP.TabIndex = 0
        Me.picLP.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(368, 216)
        Me.lrAbout.SetLRSable(Me.PictureBox2, CType(1, CADTeam.Common.LRSOption))
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(108, 60)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.White
        Me.lblCopyright.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.DimGray
        Me.lblCopyright.Location = New System.Drawing.Point(8, 308)
        Me.lrAbout.SetLRSable(Me.lblCopyright, CType(1, CADTeam.Common.LRSOption))
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(468, 16)
        Me.lblCopyright.TabIndex = 14
        Me.lblCopyright.Text = "Copyright 1999-2004 Vendor. All rights reserved. Unauthorized reproduction o" &
    "r copying is prohibited."
        '
        'lrAbout
        '
        Me.lrAbout.ControlClass = "frmAbout"
        Me.lrAbout.Namespace = "BRIDAVEX.Controls"
        Me.lrAbout.Parent = Me
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(482, 323)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.llbURL)
        Me.Controls.Add(Me.llbEmail)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.lrAbout.SetLRSable(Me, CType(1, CADTeam.Common.LRSOption))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.picSMAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lrAbout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
