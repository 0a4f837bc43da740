<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRegistryCleaner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRegistryCleaner))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblProductname = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PnlRestore = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.BtnOptimize = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbRestoreDateRegistry = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PnlScanning = New System.Windows.Forms.Panel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblFileNameOnly = New System.Windows.Forms.Label()
        Me.lblRegistryErrors = New System.Windows.Forms.Label()
        Me.PicIsOptReqIcons = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblRegistrySectionScanning = New System.Windows.Forms.Label()
        Me.lblRegistryScannerSttaus = New System.Windows.Forms.Label()
        Me.lblScanningOptimising = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PnlSections = New System.Windows.Forms.Panel()
        Me.BtnRestoreCenter = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.btnRepairNow = New System.Windows.Forms.Button()
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.lblInvalidShorcuts = New System.Windows.Forms.Label()
        Me.PicInvalidShorcuts = New System.Windows.Forms.PictureBox()
        Me.lblFontFiles = New System.Windows.Forms.Label()
        Me.PicFontFiles = New System.Windows.Forms.PictureBox()
        Me.lblUninstalledSoftwares = New System.Windows.Forms.Label()
        Me.PicUninstalledSoftwares = New System.Windows.Forms.PictureBox()
        Me.lblStartUpPrograms = New System.Windows.Forms.Label()
        Me.PicStartUpPrograms = New System.Windows.Forms.PictureBox()
        Me.lblSharedFiles = New System.Windows.Forms.Label()
        Me.PicSharedFiles = New System.Windows.Forms.PictureBox()
        Me.lblHelpFiles = New System.Windows.Forms.Label()
        Me.PicHelpFiles = New System.Windows.Forms.PictureBox()
        Me.lblSoftwaresInstalled = New System.Windows.Forms.Label()
        Me.PicSoftwaresInstalled = New System.Windows.Forms.PictureBox()
        Me.lblComSection = New System.Windows.Forms.Label()
        Me.PicComSection = New System.Windows.Forms.PictureBox()
        Me.lblActiveX = New System.Windows.Forms.Label()
        Me.PicActiveX = New System.Windows.Forms.PictureBox()
        Me.lblRegistryIntregity = New System.Windows.Forms.Label()
        Me.PicRegistryIntregity = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.PnlRestore.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlScanning.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicIsOptReqIcons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSections.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicInvalidShorcuts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFontFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUninstalledSoftwares, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicStartUpPrograms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSharedFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicHelpFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSoftwaresInstalled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicComSection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicActiveX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRegistryIntregity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImage = My.Resources.Resources.cross
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(477, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(17, 17)
        Me.Button2.TabIndex = 111
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImage = My.Resources.Resources.minimise
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(456, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(18, 19)
        Me.Button1.TabIndex = 110
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lblProductname
        '
        Me.lblProductname.AutoSize = True
        Me.lblProductname.BackColor = System.Drawing.Color.Transparent
        Me.lblProductname.Font = New System.Drawing.Font("Myriad Web Pro", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblProductname.ForeColor = System.Drawing.Color.White
        Me.lblProductname.Location = New System.Drawing.Point(9, 6)
        Me.lblProductname.Name = "lblProductname"
        Me.lblProductname.Size = New System.Drawing.Size(184, 15)
        Me.lblProductname.TabIndex = 109
        Me.lblProductname.Text = "PrilaNo - Repair PC Errors"
        Me.lblProductname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_main_vb
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PnlRestore)
        Me.Panel1.Controls.Add(Me.PnlScanning)
        Me.Panel1.Controls.Add(Me.PnlSections)
        Me.Panel1.Location = New System.Drawing.Point(0, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(501, 395)
        Me.Panel1.TabIndex = 116
        '
        'PnlRestore
        '
        Me.PnlRestore.BackColor = System.Drawing.Color.Transparent
        Me.PnlRestore.BackgroundImage = My.Resources.Resources.white_area
        Me.PnlRestore.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlRestore.Controls.Add(Me.PictureBox4)
        Me.PnlRestore.Controls.Add(Me.BtnOptimize)
        Me.PnlRestore.Controls.Add(Me.Label4)
        Me.PnlRestore.Controls.Add(Me.PictureBox2)
        Me.PnlRestore.Controls.Add(Me.Label2)
        Me.PnlRestore.Controls.Add(Me.Label1)
        Me.PnlRestore.Controls.Add(Me.cmbRestoreDateRegistry)
        Me.PnlRestore.Controls.Add(Me.Button3)
        Me.PnlRestore.Location = New System.Drawing.Point(8, 2)
        Me.PnlRestore.Name = "PnlRestore"
        Me.PnlRestore.Size = New System.Drawing.Size(484, 394)
        Me.PnlRestore.TabIndex = 114
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = My.Resources.Resources.tool
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(47, 49)
        Me.PictureBox4.TabIndex = 124
        Me.PictureBox4.TabStop = False
        '
        'BtnOptimize
        '
        Me.BtnOptimize.BackColor = System.Drawing.Color.White
        Me.BtnOptimize.FlatAppearance.BorderSize = 0
        Me.BtnOptimize.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BtnOptimize.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnOptimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOptimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOptimize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.BtnOptimize.Location = New System.Drawing.Point(321, 31)
        Me.BtnOptimize.Name = "BtnOptimize"
        Me.BtnOptimize.Size = New System.Drawing.Size(157, 22)
        Me.BtnOptimize.TabIndex = 21
        Me.BtnOptimize.Text = "Goto Optimize Center"
        Me.BtnOptimize.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(47, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(209, 24)
        Me.Label4.TabIndex = 123
        Me.Label4.Text = "Restore Select Errors"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(338, 37)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(139, 10)
        Me.PictureBox2.TabIndex = 122
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(274, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(209, 18)
        Me.Label2.TabIndex = 121
        Me.Label2.Text = "Restoring Error(s). Please wait ..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(41, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 13)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "Please Select the date which you want to restore ..."
        '
        'cmbRestoreDateRegistry
        '
        Me.cmbRestoreDateRegistry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRestoreDateRegistry.FormattingEnabled = True
        Me.cmbRestoreDateRegistry.Location = New System.Drawing.Point(55, 107)
        Me.cmbRestoreDateRegistry.Name = "cmbRestoreDateRegistry"
        Me.cmbRestoreDateRegistry.Size = New System.Drawing.Size(367, 21)
        Me.cmbRestoreDateRegistry.TabIndex = 115
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Button3.Image = My.Resources.Resources.undo
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(275, 135)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(146, 44)
        Me.Button3.TabIndex = 114
        Me.Button3.Text = "Restore Now"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = False
        '
        'PnlScanning
        '
        Me.PnlScanning.BackColor = System.Drawing.Color.Transparent
        Me.PnlScanning.BackgroundImage = My.Resources.Resources.white_area
        Me.PnlScanning.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlScanning.Controls.Add(Me.PictureBox5)
        Me.PnlScanning.Controls.Add(Me.Label5)
        Me.PnlScanning.Controls.Add(Me.Label3)
        Me.PnlScanning.Controls.Add(Me.lblFileNameOnly)
        Me.PnlScanning.Controls.Add(Me.lblRegistryErrors)
        Me.PnlScanning.Controls.Add(Me.PicIsOptReqIcons)
        Me.PnlScanning.Controls.Add(Me.PictureBox1)
        Me.PnlScanning.Controls.Add(Me.lblRegistrySectionScanning)
        Me.PnlScanning.Controls.Add(Me.lblRegistryScannerSttaus)
        Me.PnlScanning.Controls.Add(Me.lblScanningOptimising)
        Me.PnlScanning.Controls.Add(Me.btnCancel)
        Me.PnlScanning.Controls.Add(Me.PictureBox6)
        Me.PnlScanning.Location = New System.Drawing.Point(8, 2)
        Me.PnlScanning.Name = "PnlScanning"
        Me.PnlScanning.Size = New System.Drawing.Size(484, 394)
        Me.PnlScanning.TabIndex = 115
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = My.Resources.Resources.tool
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox5.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(47, 49)
        Me.PictureBox5.TabIndex = 127
        Me.PictureBox5.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(47, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(223, 24)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "Scanning && Optimizing"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(313, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 15)
        Me.Label3.TabIndex = 125
        Me.Label3.Text = "Errors Repaired "
        '
        'lblFileNameOnly
        '
        Me.lblFileNameOnly.BackColor = System.Drawing.Color.White
        Me.lblFileNameOnly.ForeColor = System.Drawing.Color.Black
        Me.lblFileNameOnly.Location = New System.Drawing.Point(61, 206)
        Me.lblFileNameOnly.Name = "lblFileNameOnly"
        Me.lblFileNameOnly.Size = New System.Drawing.Size(373, 15)
        Me.lblFileNameOnly.TabIndex = 124
        Me.lblFileNameOnly.Text = "##"
        '
        'lblRegistryErrors
        '
        Me.lblRegistryErrors.BackColor = System.Drawing.Color.White
        Me.lblRegistryErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistryErrors.ForeColor = System.Drawing.Color.Red
        Me.lblRegistryErrors.Location = New System.Drawing.Point(420, 38)
        Me.lblRegistryErrors.Name = "lblRegistryErrors"
        Me.lblRegistryErrors.Size = New System.Drawing.Size(61, 13)
        Me.lblRegistryErrors.TabIndex = 123
        Me.lblRegistryErrors.Text = "0"
        Me.lblRegistryErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PicIsOptReqIcons
        '
        Me.PicIsOptReqIcons.BackColor = System.Drawing.Color.White
        Me.PicIsOptReqIcons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicIsOptReqIcons.Location = New System.Drawing.Point(28, 206)
        Me.PicIsOptReqIcons.Name = "PicIsOptReqIcons"
        Me.PicIsOptReqIcons.Size = New System.Drawing.Size(32, 32)
        Me.PicIsOptReqIcons.TabIndex = 122
        Me.PicIsOptReqIcons.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(67, 161)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(187, 14)
        Me.PictureBox1.TabIndex = 120
        Me.PictureBox1.TabStop = False
        '
        'lblRegistrySectionScanning
        '
        Me.lblRegistrySectionScanning.AutoSize = True
        Me.lblRegistrySectionScanning.BackColor = System.Drawing.Color.White
        Me.lblRegistrySectionScanning.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistrySectionScanning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.lblRegistrySectionScanning.Location = New System.Drawing.Point(85, 140)
        Me.lblRegistrySectionScanning.Name = "lblRegistrySectionScanning"
        Me.lblRegistrySectionScanning.Size = New System.Drawing.Size(352, 18)
        Me.lblRegistrySectionScanning.TabIndex = 119
        Me.lblRegistrySectionScanning.Text = "Scanning PC For Errors. This may take several minutes ..."
        '
        'lblRegistryScannerSttaus
        '
        Me.lblRegistryScannerSttaus.BackColor = System.Drawing.Color.White
        Me.lblRegistryScannerSttaus.ForeColor = System.Drawing.Color.Black
        Me.lblRegistryScannerSttaus.Location = New System.Drawing.Point(61, 225)
        Me.lblRegistryScannerSttaus.Name = "lblRegistryScannerSttaus"
        Me.lblRegistryScannerSttaus.Size = New System.Drawing.Size(373, 104)
        Me.lblRegistryScannerSttaus.TabIndex = 116
        Me.lblRegistryScannerSttaus.Text = "##"
        '
        'lblScanningOptimising
        '
        Me.lblScanningOptimising.AutoSize = True
        Me.lblScanningOptimising.BackColor = System.Drawing.Color.White
        Me.lblScanningOptimising.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanningOptimising.ForeColor = System.Drawing.Color.Black
        Me.lblScanningOptimising.Location = New System.Drawing.Point(25, 183)
        Me.lblScanningOptimising.Name = "lblScanningOptimising"
        Me.lblScanningOptimising.Size = New System.Drawing.Size(59, 15)
        Me.lblScanningOptimising.TabIndex = 115
        Me.lblScanningOptimising.Text = "Verifying :"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(383, 355)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 30)
        Me.btnCancel.TabIndex = 114
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(246, 161)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(191, 14)
        Me.PictureBox6.TabIndex = 128
        Me.PictureBox6.TabStop = False
        '
        'PnlSections
        '
        Me.PnlSections.BackColor = System.Drawing.Color.Transparent
        Me.PnlSections.BackgroundImage = My.Resources.Resources.white_area
        Me.PnlSections.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlSections.Controls.Add(Me.BtnRestoreCenter)
        Me.PnlSections.Controls.Add(Me.PictureBox3)
        Me.PnlSections.Controls.Add(Me.btnRepairNow)
        Me.PnlSections.Controls.Add(Me.lblHeading)
        Me.PnlSections.Controls.Add(Me.lblInvalidShorcuts)
        Me.PnlSections.Controls.Add(Me.PicInvalidShorcuts)
        Me.PnlSections.Controls.Add(Me.lblFontFiles)
        Me.PnlSections.Controls.Add(Me.PicFontFiles)
        Me.PnlSections.Controls.Add(Me.lblUninstalledSoftwares)
        Me.PnlSections.Controls.Add(Me.PicUninstalledSoftwares)
        Me.PnlSections.Controls.Add(Me.lblStartUpPrograms)
        Me.PnlSections.Controls.Add(Me.PicStartUpPrograms)
        Me.PnlSections.Controls.Add(Me.lblSharedFiles)
        Me.PnlSections.Controls.Add(Me.PicSharedFiles)
        Me.PnlSections.Controls.Add(Me.lblHelpFiles)
        Me.PnlSections.Controls.Add(Me.PicHelpFiles)
        Me.PnlSections.Controls.Add(Me.lblSoftwaresInstalled)
        Me.PnlSections.Controls.Add(Me.PicSoftwaresInstalled)
        Me.PnlSections.Controls.Add(Me.lblComSection)
        Me.PnlSections.Controls.Add(Me.PicComSection)
        Me.PnlSections.Controls.Add(Me.lblActiveX)
        Me.PnlSections.Controls.Add(Me.PicActiveX)
        Me.PnlSections.Controls.Add(Me.lblRegistryIntregity)
        Me.PnlSections.Controls.Add(Me.PicRegistryIntregity)
        Me.PnlSections.Location = New System.Drawing.Point(8, 2)
        Me.PnlSections.Name = "PnlSections"
        Me.PnlSections.Size = New System.Drawing.Size(484, 394)
        Me.PnlSections.TabIndex = 112
        '
        'BtnRestoreCenter
        '
        Me.BtnRestoreCenter.BackColor = System.Drawing.Color.White
        Me.BtnRestoreCenter.FlatAppearance.BorderSize = 0
        Me.BtnRestoreCenter.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BtnRestoreCenter.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BtnRestoreCenter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRestoreCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRestoreCenter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.BtnRestoreCenter.Location = New System.Drawing.Point(322, 29)
        Me.BtnRestoreCenter.Name = "BtnRestoreCenter"
        Me.BtnRestoreCenter.Size = New System.Drawing.Size(156, 26)
        Me.BtnRestoreCenter.TabIndex = 113
        Me.BtnRestoreCenter.Text = "Goto Restore Center"
        Me.BtnRestoreCenter.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.tool
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(47, 49)
        Me.PictureBox3.TabIndex = 115
        Me.PictureBox3.TabStop = False
        '
        'btnRepairNow
        '
        Me.btnRepairNow.BackColor = System.Drawing.Color.White
        Me.btnRepairNow.BackgroundImage = CType(resources.GetObject("btnRepairNow.BackgroundImage"), System.Drawing.Image)
        Me.btnRepairNow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRepairNow.FlatAppearance.BorderSize = 0
        Me.btnRepairNow.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnRepairNow.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnRepairNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRepairNow.Location = New System.Drawing.Point(261, 322)
        Me.btnRepairNow.Name = "btnRepairNow"
        Me.btnRepairNow.Size = New System.Drawing.Size(221, 68)
        Me.btnRepairNow.TabIndex = 114
        Me.btnRepairNow.UseVisualStyleBackColor = False
        '
        'lblHeading
        '
        Me.lblHeading.AutoSize = True
        Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.lblHeading.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHeading.Location = New System.Drawing.Point(47, 13)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(265, 24)
        Me.lblHeading.TabIndex = 20
        Me.lblHeading.Text = "Select Sections to Optimize"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInvalidShorcuts
        '
        Me.lblInvalidShorcuts.AutoSize = True
        Me.lblInvalidShorcuts.BackColor = System.Drawing.Color.White
        Me.lblInvalidShorcuts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInvalidShorcuts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvalidShorcuts.ForeColor = System.Drawing.Color.Gray
        Me.lblInvalidShorcuts.Location = New System.Drawing.Point(35, 331)
        Me.lblInvalidShorcuts.Name = "lblInvalidShorcuts"
        Me.lblInvalidShorcuts.Size = New System.Drawing.Size(83, 13)
        Me.lblInvalidShorcuts.TabIndex = 19
        Me.lblInvalidShorcuts.Text = "Invalid Shorcuts"
        '
        'PicInvalidShorcuts
        '
        Me.PicInvalidShorcuts.BackColor = System.Drawing.Color.White
        Me.PicInvalidShorcuts.BackgroundImage = CType(resources.GetObject("PicInvalidShorcuts.BackgroundImage"), System.Drawing.Image)
        Me.PicInvalidShorcuts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicInvalidShorcuts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicInvalidShorcuts.ImageLocation = ""
        Me.PicInvalidShorcuts.Location = New System.Drawing.Point(9, 326)
        Me.PicInvalidShorcuts.Name = "PicInvalidShorcuts"
        Me.PicInvalidShorcuts.Size = New System.Drawing.Size(24, 24)
        Me.PicInvalidShorcuts.TabIndex = 18
        Me.PicInvalidShorcuts.TabStop = False
        '
        'lblFontFiles
        '
        Me.lblFontFiles.AutoSize = True
        Me.lblFontFiles.BackColor = System.Drawing.Color.White
        Me.lblFontFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFontFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontFiles.ForeColor = System.Drawing.Color.Gray
        Me.lblFontFiles.Location = New System.Drawing.Point(36, 303)
        Me.lblFontFiles.Name = "lblFontFiles"
        Me.lblFontFiles.Size = New System.Drawing.Size(140, 13)
        Me.lblFontFiles.TabIndex = 17
        Me.lblFontFiles.Text = "Invalid or Corrupt Fonts Files"
        '
        'PicFontFiles
        '
        Me.PicFontFiles.BackColor = System.Drawing.Color.White
        Me.PicFontFiles.BackgroundImage = CType(resources.GetObject("PicFontFiles.BackgroundImage"), System.Drawing.Image)
        Me.PicFontFiles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicFontFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicFontFiles.ImageLocation = ""
        Me.PicFontFiles.Location = New System.Drawing.Point(9, 297)
        Me.PicFontFiles.Name = "PicFontFiles"
        Me.PicFontFiles.Size = New System.Drawing.Size(24, 24)
        Me.PicFontFiles.TabIndex = 16
        Me.PicFontFiles.TabStop = False
        '
        'lblUninstalledSoftwares
        '
        Me.lblUninstalledSoftwares.AutoSize = True
        Me.lblUninstalledSoftwares.BackColor = System.Drawing.Color.White
        Me.lblUninstalledSoftwares.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUninstalledSoftwares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUninstalledSoftwares.ForeColor = System.Drawing.Color.Gray
        Me.lblUninstalledSoftwares.Location = New System.Drawing.Point(35, 275)
        Me.lblUninstalledSoftwares.Name = "lblUninstalledSoftwares"
        Me.lblUninstalledSoftwares.Size = New System.Drawing.Size(215, 13)
        Me.lblUninstalledSoftwares.TabIndex = 15
        Me.lblUninstalledSoftwares.Text = "Improper Uninstalled Softwares and updates"
        '
        'PicUninstalledSoftwares
        '
        Me.PicUninstalledSoftwares.BackColor = System.Drawing.Color.White
        Me.PicUninstalledSoftwares.BackgroundImage = CType(resources.GetObject("PicUninstalledSoftwares.BackgroundImage"), System.Drawing.Image)
        Me.PicUninstalledSoftwares.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicUninstalledSoftwares.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicUninstalledSoftwares.ImageLocation = ""
        Me.PicUninstalledSoftwares.Location = New System.Drawing.Point(9, 268)
        Me.PicUninstalledSoftwares.Name = "PicUninstalledSoftwares"
        Me.PicUninstalledSoftwares.Size = New System.Drawing.Size(24, 24)
        Me.PicUninstalledSoftwares.TabIndex = 14
        Me.PicUninstalledSoftwares.TabStop = False
        '
        'lblStartUpPrograms
        '
        Me.lblStartUpPrograms.AutoSize = True
        Me.lblStartUpPrograms.BackColor = System.Drawing.Color.White
        Me.lblStartUpPrograms.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblStartUpPrograms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartUpPrograms.ForeColor = System.Drawing.Color.Gray
        Me.lblStartUpPrograms.Location = New System.Drawing.Point(35, 247)
        Me.lblStartUpPrograms.Name = "lblStartUpPrograms"
        Me.lblStartUpPrograms.Size = New System.Drawing.Size(152, 13)
        Me.lblStartUpPrograms.TabIndex = 13
        Me.lblStartUpPrograms.Text = "Windows auto-startup services"
        '
        'PicStartUpPrograms
        '
        Me.PicStartUpPrograms.BackColor = System.Drawing.Color.White
        Me.PicStartUpPrograms.BackgroundImage = CType(resources.GetObject("PicStartUpPrograms.BackgroundImage"), System.Drawing.Image)
        Me.PicStartUpPrograms.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicStartUpPrograms.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicStartUpPrograms.ImageLocation = ""
        Me.PicStartUpPrograms.Location = New System.Drawing.Point(9, 239)
        Me.PicStartUpPrograms.Name = "PicStartUpPrograms"
        Me.PicStartUpPrograms.Size = New System.Drawing.Size(24, 24)
        Me.PicStartUpPrograms.TabIndex = 12
        Me.PicStartUpPrograms.TabStop = False
        '
        'lblSharedFiles
        '
        Me.lblSharedFiles.AutoSize = True
        Me.lblSharedFiles.BackColor = System.Drawing.Color.White
        Me.lblSharedFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSharedFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharedFiles.ForeColor = System.Drawing.Color.Gray
        Me.lblSharedFiles.Location = New System.Drawing.Point(36, 217)
        Me.lblSharedFiles.Name = "lblSharedFiles"
        Me.lblSharedFiles.Size = New System.Drawing.Size(167, 13)
        Me.lblSharedFiles.TabIndex = 11
        Me.lblSharedFiles.Text = "Windows / Programs Shared Files"
        '
        'PicSharedFiles
        '
        Me.PicSharedFiles.BackColor = System.Drawing.Color.White
        Me.PicSharedFiles.BackgroundImage = CType(resources.GetObject("PicSharedFiles.BackgroundImage"), System.Drawing.Image)
        Me.PicSharedFiles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicSharedFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicSharedFiles.ImageLocation = ""
        Me.PicSharedFiles.Location = New System.Drawing.Point(9, 210)
        Me.PicSharedFiles.Name = "PicSharedFiles"
        Me.PicSharedFiles.Size = New System.Drawing.Size(24, 24)
        Me.PicSharedFiles.TabIndex = 10
        Me.PicSharedFiles.TabStop = False
        '
        'lblHelpFiles
        '
        Me.lblHelpFiles.AutoSize = True
        Me.lblHelpFiles.BackColor = System.Drawing.Color.White
        Me.lblHelpFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelpFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpFiles.ForeColor = System.Drawing.Color.Gray
        Me.lblHelpFiles.Location = New System.Drawing.Point(35, 188)
        Me.lblHelpFiles.Name = "lblHelpFiles"
        Me.lblHelpFiles.Size = New System.Drawing.Size(203, 13)
        Me.lblHelpFiles.TabIndex = 9
        Me.lblHelpFiles.Text = "Installed Softwares Help Files References"
        '
        'PicHelpFiles
        '
        Me.PicHelpFiles.BackColor = System.Drawing.Color.White
        Me.PicHelpFiles.BackgroundImage = CType(resources.GetObject("PicHelpFiles.BackgroundImage"), System.Drawing.Image)
        Me.PicHelpFiles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicHelpFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicHelpFiles.ImageLocation = ""
        Me.PicHelpFiles.Location = New System.Drawing.Point(9, 181)
        Me.PicHelpFiles.Name = "PicHelpFiles"
        Me.PicHelpFiles.Size = New System.Drawing.Size(24, 24)
        Me.PicHelpFiles.TabIndex = 8
        Me.PicHelpFiles.TabStop = False
        '
        'lblSoftwaresInstalled
        '
        Me.lblSoftwaresInstalled.AutoSize = True
        Me.lblSoftwaresInstalled.BackColor = System.Drawing.Color.White
        Me.lblSoftwaresInstalled.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSoftwaresInstalled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftwaresInstalled.ForeColor = System.Drawing.Color.Gray
        Me.lblSoftwaresInstalled.Location = New System.Drawing.Point(35, 159)
        Me.lblSoftwaresInstalled.Name = "lblSoftwaresInstalled"
        Me.lblSoftwaresInstalled.Size = New System.Drawing.Size(235, 13)
        Me.lblSoftwaresInstalled.TabIndex = 7
        Me.lblSoftwaresInstalled.Text = "Softwares and their updates installed on your PC"
        '
        'PicSoftwaresInstalled
        '
        Me.PicSoftwaresInstalled.BackColor = System.Drawing.Color.White
        Me.PicSoftwaresInstalled.BackgroundImage = CType(resources.GetObject("PicSoftwaresInstalled.BackgroundImage"), System.Drawing.Image)
        Me.PicSoftwaresInstalled.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicSoftwaresInstalled.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicSoftwaresInstalled.ImageLocation = ""
        Me.PicSoftwaresInstalled.Location = New System.Drawing.Point(9, 152)
        Me.PicSoftwaresInstalled.Name = "PicSoftwaresInstalled"
        Me.PicSoftwaresInstalled.Size = New System.Drawing.Size(24, 24)
        Me.PicSoftwaresInstalled.TabIndex = 6
        Me.PicSoftwaresInstalled.TabStop = False
        '
        'lblComSection
        '
        Me.lblComSection.AutoSize = True
        Me.lblComSection.BackColor = System.Drawing.Color.White
        Me.lblComSection.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblComSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComSection.ForeColor = System.Drawing.Color.Gray
        Me.lblComSection.Location = New System.Drawing.Point(35, 130)
        Me.lblComSection.Name = "lblComSection"
        Me.lblComSection.Size = New System.Drawing.Size(201, 13)
        Me.lblComSection.TabIndex = 5
        Me.lblComSection.Text = "Sub COM Sections of Installed Softwares"
        '
        'PicComSection
        '
        Me.PicComSection.BackColor = System.Drawing.Color.White
        Me.PicComSection.BackgroundImage = CType(resources.GetObject("PicComSection.BackgroundImage"), System.Drawing.Image)
        Me.PicComSection.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicComSection.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicComSection.ImageLocation = ""
        Me.PicComSection.Location = New System.Drawing.Point(9, 123)
        Me.PicComSection.Name = "PicComSection"
        Me.PicComSection.Size = New System.Drawing.Size(24, 24)
        Me.PicComSection.TabIndex = 4
        Me.PicComSection.TabStop = False
        '
        'lblActiveX
        '
        Me.lblActiveX.AutoSize = True
        Me.lblActiveX.BackColor = System.Drawing.Color.White
        Me.lblActiveX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblActiveX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveX.ForeColor = System.Drawing.Color.Gray
        Me.lblActiveX.Location = New System.Drawing.Point(35, 100)
        Me.lblActiveX.Name = "lblActiveX"
        Me.lblActiveX.Size = New System.Drawing.Size(230, 13)
        Me.lblActiveX.TabIndex = 3
        Me.lblActiveX.Text = "Active X / COM Sections of Installed Softwares"
        '
        'PicActiveX
        '
        Me.PicActiveX.BackColor = System.Drawing.Color.White
        Me.PicActiveX.BackgroundImage = CType(resources.GetObject("PicActiveX.BackgroundImage"), System.Drawing.Image)
        Me.PicActiveX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicActiveX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicActiveX.ImageLocation = ""
        Me.PicActiveX.Location = New System.Drawing.Point(9, 94)
        Me.PicActiveX.Name = "PicActiveX"
        Me.PicActiveX.Size = New System.Drawing.Size(24, 24)
        Me.PicActiveX.TabIndex = 2
        Me.PicActiveX.TabStop = False
        '
        'lblRegistryIntregity
        '
        Me.lblRegistryIntregity.AutoSize = True
        Me.lblRegistryIntregity.BackColor = System.Drawing.Color.White
        Me.lblRegistryIntregity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRegistryIntregity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistryIntregity.ForeColor = System.Drawing.Color.Gray
        Me.lblRegistryIntregity.Location = New System.Drawing.Point(36, 71)
        Me.lblRegistryIntregity.Name = "lblRegistryIntregity"
        Me.lblRegistryIntregity.Size = New System.Drawing.Size(85, 13)
        Me.lblRegistryIntregity.TabIndex = 1
        Me.lblRegistryIntregity.Text = "Registry Intregity"
        '
        'PicRegistryIntregity
        '
        Me.PicRegistryIntregity.BackColor = System.Drawing.Color.White
        Me.PicRegistryIntregity.BackgroundImage = CType(resources.GetObject("PicRegistryIntregity.BackgroundImage"), System.Drawing.Image)
        Me.PicRegistryIntregity.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicRegistryIntregity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicRegistryIntregity.ImageLocation = ""
        Me.PicRegistryIntregity.Location = New System.Drawing.Point(9, 65)
        Me.PicRegistryIntregity.Name = "PicRegistryIntregity"
        Me.PicRegistryIntregity.Size = New System.Drawing.Size(24, 24)
        Me.PicRegistryIntregity.TabIndex = 0
        Me.PicRegistryIntregity.TabStop = False
        '
        'FrmRegistryCleaner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.top_bar_backup
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(501, 424)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblProductname)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmRegistryCleaner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PrilaNo - Repair PC Errors"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.ResumeLayout(False)
        Me.PnlRestore.ResumeLayout(False)
        Me.PnlRestore.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlScanning.ResumeLayout(False)
        Me.PnlScanning.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicIsOptReqIcons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSections.ResumeLayout(False)
        Me.PnlSections.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicInvalidShorcuts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFontFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUninstalledSoftwares, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicStartUpPrograms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSharedFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicHelpFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSoftwaresInstalled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicComSection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicActiveX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRegistryIntregity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnlSections As System.Windows.Forms.Panel
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents lblInvalidShorcuts As System.Windows.Forms.Label
    Friend WithEvents PicInvalidShorcuts As System.Windows.Forms.PictureBox
    Friend WithEvents lblFontFiles As System.Windows.Forms.Label
    Friend WithEvents PicFontFiles As System.Windows.Forms.PictureBox
    Friend WithEvents lblUninstalledSoftwares As System.Windows.Forms.Label
    Friend WithEvents PicUninstalledSoftwares As System.Windows.Forms.PictureBox
    Friend WithEvents lblStartUpPrograms As System.Windows.Forms.Label
    Friend WithEvents PicStartUpPrograms As System.Windows.Forms.PictureBox
    Friend WithEvents lblSharedFiles As System.Windows.Forms.Label
    Friend WithEvents PicSharedFiles As System.Windows.Forms.PictureBox
    Friend WithEvents lblHelpFiles As System.Windows.Forms.Label
    Friend WithEvents PicHelpFiles As System.Windows.Forms.PictureBox
    Friend WithEvents lblSoftwaresInstalled As System.Windows.Forms.Label
    Friend WithEvents PicSoftwaresInstalled As System.Windows.Forms.PictureBox
    Friend WithEvents lblComSection As System.Windows.Forms.Label
    Friend WithEvents PicComSection As System.Windows.Forms.PictureBox
    Friend WithEvents lblActiveX As System.Windows.Forms.Label
    Friend WithEvents PicActiveX As System.Windows.Forms.PictureBox
    Friend WithEvents lblRegistryIntregity As System.Windows.Forms.Label
    Friend WithEvents PicRegistryIntregity As System.Windows.Forms.PictureBox
    Friend WithEvents BtnOptimize As System.Windows.Forms.Button
    Friend WithEvents BtnRestoreCenter As System.Windows.Forms.Button
    Friend WithEvents btnRepairNow As System.Windows.Forms.Button
    Friend WithEvents PnlRestore As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PnlScanning As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblRegistrySectionScanning As System.Windows.Forms.Label
    Friend WithEvents lblRegistryScannerSttaus As System.Windows.Forms.Label
    Friend WithEvents lblScanningOptimising As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbRestoreDateRegistry As System.Windows.Forms.ComboBox
    Friend WithEvents PicIsOptReqIcons As System.Windows.Forms.PictureBox
    Friend WithEvents lblRegistryErrors As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFileNameOnly As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblProductname As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
