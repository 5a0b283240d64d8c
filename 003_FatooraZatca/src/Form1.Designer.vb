Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Authorization_CRYPT = New System.Windows.Forms.TextBox()
        Me.CheckV2Flag = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.VersionTextV2 = New System.Windows.Forms.TextBox()
        Me.compliance_request_id = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextV2Input = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.csr = New System.Windows.Forms.TextBox()
        Me.OTP = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.currentPCSID = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Labcle = New System.Windows.Forms.Label()
        Me.ReportLabel = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ClearanceStatus = New System.Windows.Forms.ComboBox()
        Me.ChecV2 = New System.Windows.Forms.CheckBox()
        Me.uuid_CLR = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.invoiceHash_CLR = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CLEARED = New System.Windows.Forms.TextBox()
        Me.Authorization = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.V2 = New System.Windows.Forms.TextBox()
        Me.ButtV2 = New System.Windows.Forms.Button()
        Me.GuidADD = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.uuid = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.invoiceHash = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.invoice = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.en = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.taxpayer = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.CheckBoVV = New System.Windows.Forms.CheckBox()
        Me.AcceptVersionText = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cst2 = New System.Windows.Forms.TextBox()
        Me.OTP2 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Authorization_COM = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CheckV3Option = New System.Windows.Forms.CheckBox()
        Me.TextV3Input = New System.Windows.Forms.TextBox()
        Me.BuuuidDF = New System.Windows.Forms.Button()
        Me.Buuid = New System.Windows.Forms.Button()
        Me.uuid2 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.invoiceHash2 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.invoice2 = New System.Windows.Forms.TextBox()
        Me.en2 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Butenc = New System.Windows.Forms.Button()
        Me.TextSTR = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Texthex = New System.Windows.Forms.TextBox()
        Me.Butsaveqr = New System.Windows.Forms.Button()
        Me.btGenerarQR = New System.Windows.Forms.Button()
        Me.txtTextoLibre = New System.Windows.Forms.TextBox()
        Me.imgQR = New System.Windows.Forms.PictureBox()
        Me.InvoiceTaxAmount1 = New System.Windows.Forms.TextBox()
        Me.InvoiceTotalAmount1 = New System.Windows.Forms.TextBox()
        Me.InvoiceDate1 = New System.Windows.Forms.TextBox()
        Me.TaxNumber1 = New System.Windows.Forms.TextBox()
        Me.Seller1 = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.virtual = New System.Windows.Forms.TextBox()
        Me.Chevirtual = New System.Windows.Forms.CheckBox()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.imgQR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(0, 445)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(1155, 263)
        Me.TextBox1.TabIndex = 10
        '
        'Button1
        '
        Me.Button1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(771, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(326, 34)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Compliance CSID (Certificate)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(723, 9)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(386, 34)
        Me.Button2.TabIndex = 17
        Me.Button2.Text = "Cryptographic Stamp Identifier (Certificate) Endpoint(s)"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LinkLabel3.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel3.Location = New System.Drawing.Point(624, 4)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(491, 16)
        Me.LinkLabel3.TabIndex = 20
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "https://gw-apic-gov.gazt.gov.sa/e-invoicing/developer-portal/production/csids"
        '
        'Button3
        '
        Me.Button3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.75!, System.Drawing.FontStyle.Bold)
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(732, 26)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(369, 43)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Cryptographic Stamp Identifier (Certificate) Endpoint(s)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Production CSID (Renewal)" &
    " API"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.Black
        Me.Button4.Location = New System.Drawing.Point(924, 6)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(190, 75)
        Me.Button4.TabIndex = 21
        Me.Button4.Text = "Compliance Invoice" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Standard and simplified invoice" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    " الوظيفة تدقيق وتحقق من الفواتير  "
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Button5.BackColor = System.Drawing.SystemColors.Control
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Black
        Me.Button5.Location = New System.Drawing.Point(891, 297)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(224, 34)
        Me.Button5.TabIndex = 23
        Me.Button5.Text = "Clearance API  اعتماد"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1131, 433)
        Me.TabControl1.TabIndex = 28
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.Authorization_CRYPT)
        Me.TabPage1.Controls.Add(Me.CheckV2Flag)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.VersionTextV2)
        Me.TabPage1.Controls.Add(Me.compliance_request_id)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " 3 - Cryptographic Stamp"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Authorization_CRYPT
        '
        Me.Authorization_CRYPT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Authorization_CRYPT.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Authorization_CRYPT.Location = New System.Drawing.Point(24, 109)
        Me.Authorization_CRYPT.Multiline = True
        Me.Authorization_CRYPT.Name = "Authorization_CRYPT"
        Me.Authorization_CRYPT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Authorization_CRYPT.Size = New System.Drawing.Size(1085, 190)
        Me.Authorization_CRYPT.TabIndex = 58
        Me.Authorization_CRYPT.Text = resources.GetString("Authorization_CRYPT.Text")
        '
        'CheckV2Flag
        '
        Me.CheckV2Flag.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CheckV2Flag.AutoSize = True
        Me.CheckV2Flag.Checked = True
        Me.CheckV2Flag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckV2Flag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckV2Flag.Location = New System.Drawing.Point(677, 16)
        Me.CheckV2Flag.Name = "CheckV2Flag"
        Me.CheckV2Flag.Size = New System.Drawing.Size(43, 20)
        Me.CheckV2Flag.TabIndex = 57
        Me.CheckV2Flag.Text = "V2"
        Me.CheckV2Flag.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(21, 90)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(105, 16)
        Me.Label26.TabIndex = 56
        Me.Label26.Text = "Authorization ="
        '
        'VersionTextV2
        '
        Me.VersionTextV2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.VersionTextV2.Location = New System.Drawing.Point(640, 14)
        Me.VersionTextV2.Name = "VersionTextV2"
        Me.VersionTextV2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VersionTextV2.Size = New System.Drawing.Size(32, 22)
        Me.VersionTextV2.TabIndex = 55
        Me.VersionTextV2.Text = "V2"
        Me.VersionTextV2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'compliance_request_id
        '
        Me.compliance_request_id.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.compliance_request_id.Location = New System.Drawing.Point(972, 67)
        Me.compliance_request_id.Name = "compliance_request_id"
        Me.compliance_request_id.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.compliance_request_id.Size = New System.Drawing.Size(126, 22)
        Me.compliance_request_id.TabIndex = 22
        Me.compliance_request_id.Text = "1234567890123"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(797, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(171, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "compliance_request_id = "
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.TextV2Input)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.csr)
        Me.TabPage2.Controls.Add(Me.OTP)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.currentPCSID)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.LinkLabel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Cryptographic Stamp Identifier"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(888, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 16)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "هذا الخيار تحت التطوير"
        '
        'TextV2Input
        '
        Me.TextV2Input.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextV2Input.Location = New System.Drawing.Point(964, 76)
        Me.TextV2Input.Name = "TextV2Input"
        Me.TextV2Input.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextV2Input.Size = New System.Drawing.Size(32, 22)
        Me.TextV2Input.TabIndex = 56
        Me.TextV2Input.Text = "V2"
        Me.TextV2Input.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(30, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(42, 16)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "csr = "
        '
        'csr
        '
        Me.csr.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.csr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.csr.Location = New System.Drawing.Point(33, 25)
        Me.csr.Multiline = True
        Me.csr.Name = "csr"
        Me.csr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.csr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.csr.Size = New System.Drawing.Size(698, 220)
        Me.csr.TabIndex = 27
        Me.csr.Text = resources.GetString("csr.Text")
        '
        'OTP
        '
        Me.OTP.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OTP.Location = New System.Drawing.Point(822, 75)
        Me.OTP.Name = "OTP"
        Me.OTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OTP.Size = New System.Drawing.Size(126, 22)
        Me.OTP.TabIndex = 26
        Me.OTP.Text = "111111"
        '
        'Label9
        '
        Me.Label9.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(768, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(51, 16)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "OTP = "
        '
        'Label8
        '
        Me.Label8.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(30, 246)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(109, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "currentPCSID = "
        '
        'currentPCSID
        '
        Me.currentPCSID.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.currentPCSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.currentPCSID.Location = New System.Drawing.Point(33, 265)
        Me.currentPCSID.Multiline = True
        Me.currentPCSID.Name = "currentPCSID"
        Me.currentPCSID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.currentPCSID.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.currentPCSID.Size = New System.Drawing.Size(1078, 137)
        Me.currentPCSID.TabIndex = 22
        Me.currentPCSID.Text = resources.GetString("currentPCSID.Text")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Labcle)
        Me.TabPage3.Controls.Add(Me.ReportLabel)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.ClearanceStatus)
        Me.TabPage3.Controls.Add(Me.ChecV2)
        Me.TabPage3.Controls.Add(Me.uuid_CLR)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.invoiceHash_CLR)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.CLEARED)
        Me.TabPage3.Controls.Add(Me.Authorization)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.V2)
        Me.TabPage3.Controls.Add(Me.ButtV2)
        Me.TabPage3.Controls.Add(Me.GuidADD)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.uuid)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.invoiceHash)
        Me.TabPage3.Controls.Add(Me.Button5)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.invoice)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.en)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = " 4 - Reporting API "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Labcle
        '
        Me.Labcle.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Labcle.AutoSize = True
        Me.Labcle.ForeColor = System.Drawing.Color.Black
        Me.Labcle.Location = New System.Drawing.Point(899, 373)
        Me.Labcle.Name = "Labcle"
        Me.Labcle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labcle.Size = New System.Drawing.Size(15, 16)
        Me.Labcle.TabIndex = 65
        Me.Labcle.Text = "0"
        '
        'ReportLabel
        '
        Me.ReportLabel.AutoSize = True
        Me.ReportLabel.ForeColor = System.Drawing.Color.Black
        Me.ReportLabel.Location = New System.Drawing.Point(607, 215)
        Me.ReportLabel.Name = "ReportLabel"
        Me.ReportLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReportLabel.Size = New System.Drawing.Size(15, 16)
        Me.ReportLabel.TabIndex = 64
        Me.ReportLabel.Text = "0"
        '
        'Label35
        '
        Me.Label35.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Blue
        Me.Label35.Location = New System.Drawing.Point(91, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(1003, 18)
        Me.Label35.TabIndex = 63
        Me.Label35.Text = "-----------------------------------------------------------------------------------Reporting  invoice 02 -------------------------------------------------------------------------------------"
        '
        'ClearanceStatus
        '
        Me.ClearanceStatus.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClearanceStatus.FormattingEnabled = True
        Me.ClearanceStatus.Items.AddRange(New Object() {"0", "1"})
        Me.ClearanceStatus.Location = New System.Drawing.Point(1043, 343)
        Me.ClearanceStatus.Name = "ClearanceStatus"
        Me.ClearanceStatus.Size = New System.Drawing.Size(31, 24)
        Me.ClearanceStatus.TabIndex = 55
        Me.ClearanceStatus.Text = "1"
        '
        'ChecV2
        '
        Me.ChecV2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChecV2.AutoSize = True
        Me.ChecV2.Checked = True
        Me.ChecV2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChecV2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChecV2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ChecV2.Location = New System.Drawing.Point(1079, 347)
        Me.ChecV2.Name = "ChecV2"
        Me.ChecV2.Size = New System.Drawing.Size(41, 19)
        Me.ChecV2.TabIndex = 54
        Me.ChecV2.Text = "V2"
        Me.ChecV2.UseVisualStyleBackColor = True
        '
        'uuid_CLR
        '
        Me.uuid_CLR.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.uuid_CLR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uuid_CLR.Location = New System.Drawing.Point(541, 371)
        Me.uuid_CLR.Name = "uuid_CLR"
        Me.uuid_CLR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uuid_CLR.Size = New System.Drawing.Size(342, 21)
        Me.uuid_CLR.TabIndex = 53
        Me.uuid_CLR.Text = "16e78469-64af-406d-9cfd-895e724198f0"
        '
        'Label25
        '
        Me.Label25.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(491, 373)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(48, 16)
        Me.Label25.TabIndex = 52
        Me.Label25.Text = "uuid ="
        '
        'invoiceHash_CLR
        '
        Me.invoiceHash_CLR.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.invoiceHash_CLR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.invoiceHash_CLR.Location = New System.Drawing.Point(155, 370)
        Me.invoiceHash_CLR.Name = "invoiceHash_CLR"
        Me.invoiceHash_CLR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.invoiceHash_CLR.Size = New System.Drawing.Size(332, 21)
        Me.invoiceHash_CLR.TabIndex = 51
        Me.invoiceHash_CLR.Text = "PEx8bNFcEMEpHzUVvQntQI6ot8eFqTT/l59b+H1HqX4="
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(42, 370)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(97, 16)
        Me.Label24.TabIndex = 50
        Me.Label24.Text = "invoiceHash ="
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(19, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(130, 16)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "invoice CLEARED ="
        '
        'CLEARED
        '
        Me.CLEARED.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CLEARED.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CLEARED.Location = New System.Drawing.Point(155, 296)
        Me.CLEARED.Multiline = True
        Me.CLEARED.Name = "CLEARED"
        Me.CLEARED.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CLEARED.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CLEARED.Size = New System.Drawing.Size(730, 66)
        Me.CLEARED.TabIndex = 48
        Me.CLEARED.Text = resources.GetString("CLEARED.Text")
        '
        'Authorization
        '
        Me.Authorization.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Authorization.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Authorization.Location = New System.Drawing.Point(15, 31)
        Me.Authorization.Multiline = True
        Me.Authorization.Name = "Authorization"
        Me.Authorization.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Authorization.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Authorization.Size = New System.Drawing.Size(747, 69)
        Me.Authorization.TabIndex = 47
        Me.Authorization.Text = resources.GetString("Authorization.Text")
        '
        'Label2
        '
        Me.Label2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(768, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label2.Size = New System.Drawing.Size(105, 16)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Authorization ="
        '
        'V2
        '
        Me.V2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.V2.Location = New System.Drawing.Point(879, 30)
        Me.V2.Name = "V2"
        Me.V2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.V2.Size = New System.Drawing.Size(35, 22)
        Me.V2.TabIndex = 45
        Me.V2.Text = "V2"
        Me.V2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtV2
        '
        Me.ButtV2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ButtV2.BackColor = System.Drawing.SystemColors.Control
        Me.ButtV2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtV2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtV2.ForeColor = System.Drawing.Color.Black
        Me.ButtV2.Location = New System.Drawing.Point(920, 24)
        Me.ButtV2.Name = "ButtV2"
        Me.ButtV2.Size = New System.Drawing.Size(193, 34)
        Me.ButtV2.TabIndex = 44
        Me.ButtV2.Text = "Reporting API  V2 = "
        Me.ButtV2.UseVisualStyleBackColor = False
        '
        'GuidADD
        '
        Me.GuidADD.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GuidADD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GuidADD.Location = New System.Drawing.Point(134, 234)
        Me.GuidADD.Name = "GuidADD"
        Me.GuidADD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GuidADD.Size = New System.Drawing.Size(67, 24)
        Me.GuidADD.TabIndex = 43
        Me.GuidADD.Text = "Guid +"
        Me.GuidADD.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(86, 271)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(992, 18)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "-----------------------------------------------------------------------Clearance-Status  1 standard invoice 01 ---------------------------------------------------------------------"
        '
        'uuid
        '
        Me.uuid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uuid.Location = New System.Drawing.Point(254, 235)
        Me.uuid.Name = "uuid"
        Me.uuid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uuid.Size = New System.Drawing.Size(347, 21)
        Me.uuid.TabIndex = 40
        Me.uuid.Text = "6f4d20e0-6bfe-4a80-9389-7dabe6620f12"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(202, 238)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "uuid ="
        '
        'invoiceHash
        '
        Me.invoiceHash.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.invoiceHash.Location = New System.Drawing.Point(259, 212)
        Me.invoiceHash.Name = "invoiceHash"
        Me.invoiceHash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.invoiceHash.Size = New System.Drawing.Size(342, 21)
        Me.invoiceHash.TabIndex = 38
        Me.invoiceHash.Text = "zTUDjwJjoMOHqF3+J6IYHbJWXvLjLqMj9Gh3peYOn0s="
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(155, 215)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(97, 16)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "invoiceHash ="
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(155, 103)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(66, 16)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "invoice ="
        '
        'invoice
        '
        Me.invoice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.invoice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.invoice.Location = New System.Drawing.Point(155, 122)
        Me.invoice.Multiline = True
        Me.invoice.Name = "invoice"
        Me.invoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.invoice.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.invoice.Size = New System.Drawing.Size(730, 85)
        Me.invoice.TabIndex = 35
        Me.invoice.Text = resources.GetString("invoice.Text")
        '
        'Label13
        '
        Me.Label13.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(890, 346)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(150, 16)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Clearance-Status 0 1 ="
        '
        'en
        '
        Me.en.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.en.Location = New System.Drawing.Point(1072, 67)
        Me.en.Name = "en"
        Me.en.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.en.Size = New System.Drawing.Size(42, 22)
        Me.en.TabIndex = 32
        Me.en.Text = "en"
        '
        'Label12
        '
        Me.Label12.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(907, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(167, 16)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "accept-language en ar = "
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Button20)
        Me.TabPage4.Controls.Add(Me.Button19)
        Me.TabPage4.Controls.Add(Me.Button18)
        Me.TabPage4.Controls.Add(Me.Button17)
        Me.TabPage4.Controls.Add(Me.Button16)
        Me.TabPage4.Controls.Add(Me.Button7)
        Me.TabPage4.Controls.Add(Me.Button8)
        Me.TabPage4.Controls.Add(Me.Button9)
        Me.TabPage4.Controls.Add(Me.Button10)
        Me.TabPage4.Controls.Add(Me.Label33)
        Me.TabPage4.Controls.Add(Me.Button11)
        Me.TabPage4.Controls.Add(Me.Button12)
        Me.TabPage4.Controls.Add(Me.Button13)
        Me.TabPage4.Controls.Add(Me.Button14)
        Me.TabPage4.Controls.Add(Me.taxpayer)
        Me.TabPage4.Controls.Add(Me.Label34)
        Me.TabPage4.Controls.Add(Me.Button15)
        Me.TabPage4.Controls.Add(Me.CheckBoVV)
        Me.TabPage4.Controls.Add(Me.AcceptVersionText)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.cst2)
        Me.TabPage4.Controls.Add(Me.OTP2)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.Button1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "1 - Compliance CSID (Certificate) "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label29.ForeColor = System.Drawing.Color.Blue
        Me.Label29.Location = New System.Drawing.Point(811, 95)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(232, 16)
        Me.Label29.TabIndex = 1156
        Me.Label29.Text = "See the manual setup method here"
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Location = New System.Drawing.Point(3, 117)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(135, 27)
        Me.Button20.TabIndex = 76
        Me.Button20.Text = "x509 cert.pem "
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button19.Location = New System.Drawing.Point(621, 117)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(125, 27)
        Me.Button19.TabIndex = 75
        Me.Button19.Text = "x509 cert.pem "
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.Location = New System.Drawing.Point(5, 146)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(132, 27)
        Me.Button18.TabIndex = 74
        Me.Button18.Text = "csr to  crt 32-bit"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.Location = New System.Drawing.Point(621, 146)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(125, 27)
        Me.Button17.TabIndex = 73
        Me.Button17.Text = "csr to  crt 64-bit"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Location = New System.Drawing.Point(24, 15)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(76, 26)
        Me.Button16.TabIndex = 72
        Me.Button16.Text = "Restart"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(390, 117)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(227, 26)
        Me.Button7.TabIndex = 71
        Me.Button7.Text = "taxpayer.csr 4"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Location = New System.Drawing.Point(390, 89)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(227, 26)
        Me.Button8.TabIndex = 70
        Me.Button8.Text = "publickey.bin 3"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(390, 62)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(227, 26)
        Me.Button9.TabIndex = 69
        Me.Button9.Text = "publickey.pem 2"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(390, 146)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(227, 27)
        Me.Button10.TabIndex = 68
        Me.Button10.Text = "taxpayerCSRbase64Encoded 5"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label33.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(455, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(95, 15)
        Me.Label33.TabIndex = 67
        Me.Label33.Text = "System OS = 64"
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Location = New System.Drawing.Point(390, 35)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(227, 26)
        Me.Button11.TabIndex = 66
        Me.Button11.Text = "privatekey.pem 1"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Location = New System.Drawing.Point(141, 117)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(243, 26)
        Me.Button12.TabIndex = 65
        Me.Button12.Text = "taxpayer.csr 4"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Location = New System.Drawing.Point(141, 89)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(243, 26)
        Me.Button13.TabIndex = 64
        Me.Button13.Text = "publickey.bin 3"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(141, 62)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(243, 26)
        Me.Button14.TabIndex = 63
        Me.Button14.Text = "publickey.pem 2"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'taxpayer
        '
        Me.taxpayer.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.taxpayer.Location = New System.Drawing.Point(141, 146)
        Me.taxpayer.Name = "taxpayer"
        Me.taxpayer.Size = New System.Drawing.Size(243, 27)
        Me.taxpayer.TabIndex = 62
        Me.taxpayer.Text = "taxpayerCSRbase64Encoded 5"
        Me.taxpayer.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label34.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Blue
        Me.Label34.Location = New System.Drawing.Point(203, 13)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 15)
        Me.Label34.TabIndex = 61
        Me.Label34.Text = "System OS = 32"
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Location = New System.Drawing.Point(141, 35)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(243, 26)
        Me.Button15.TabIndex = 60
        Me.Button15.Text = "privatekey.pem 1"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'CheckBoVV
        '
        Me.CheckBoVV.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CheckBoVV.AutoSize = True
        Me.CheckBoVV.Checked = True
        Me.CheckBoVV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoVV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBoVV.Location = New System.Drawing.Point(722, 15)
        Me.CheckBoVV.Name = "CheckBoVV"
        Me.CheckBoVV.Size = New System.Drawing.Size(43, 20)
        Me.CheckBoVV.TabIndex = 59
        Me.CheckBoVV.Text = "V2"
        Me.CheckBoVV.UseVisualStyleBackColor = True
        '
        'AcceptVersionText
        '
        Me.AcceptVersionText.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AcceptVersionText.Location = New System.Drawing.Point(685, 13)
        Me.AcceptVersionText.Name = "AcceptVersionText"
        Me.AcceptVersionText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AcceptVersionText.Size = New System.Drawing.Size(32, 22)
        Me.AcceptVersionText.TabIndex = 58
        Me.AcceptVersionText.Text = "V2"
        Me.AcceptVersionText.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(54, 203)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(42, 16)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "csr = "
        '
        'cst2
        '
        Me.cst2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cst2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cst2.Location = New System.Drawing.Point(48, 223)
        Me.cst2.Multiline = True
        Me.cst2.Name = "cst2"
        Me.cst2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cst2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.cst2.Size = New System.Drawing.Size(1062, 165)
        Me.cst2.TabIndex = 31
        Me.cst2.Text = resources.GetString("cst2.Text")
        '
        'OTP2
        '
        Me.OTP2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OTP2.Location = New System.Drawing.Point(879, 47)
        Me.OTP2.Name = "OTP2"
        Me.OTP2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OTP2.Size = New System.Drawing.Size(126, 22)
        Me.OTP2.TabIndex = 30
        Me.OTP2.Text = "123345"
        '
        'Label18
        '
        Me.Label18.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(823, 51)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(51, 16)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "OTP = "
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Authorization_COM)
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.CheckV3Option)
        Me.TabPage5.Controls.Add(Me.TextV3Input)
        Me.TabPage5.Controls.Add(Me.BuuuidDF)
        Me.TabPage5.Controls.Add(Me.Buuid)
        Me.TabPage5.Controls.Add(Me.uuid2)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.invoiceHash2)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.invoice2)
        Me.TabPage5.Controls.Add(Me.en2)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.Button4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "2 - Compliance Invoice"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Authorization_COM
        '
        Me.Authorization_COM.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Authorization_COM.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Authorization_COM.Location = New System.Drawing.Point(739, 91)
        Me.Authorization_COM.Multiline = True
        Me.Authorization_COM.Name = "Authorization_COM"
        Me.Authorization_COM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Authorization_COM.Size = New System.Drawing.Size(353, 300)
        Me.Authorization_COM.TabIndex = 63
        Me.Authorization_COM.Text = resources.GetString("Authorization_COM.Text")
        '
        'Label27
        '
        Me.Label27.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(742, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(105, 16)
        Me.Label27.TabIndex = 62
        Me.Label27.Text = "Authorization ="
        '
        'CheckV3Option
        '
        Me.CheckV3Option.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CheckV3Option.AutoSize = True
        Me.CheckV3Option.Checked = True
        Me.CheckV3Option.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckV3Option.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckV3Option.Location = New System.Drawing.Point(820, 37)
        Me.CheckV3Option.Name = "CheckV3Option"
        Me.CheckV3Option.Size = New System.Drawing.Size(43, 20)
        Me.CheckV3Option.TabIndex = 61
        Me.CheckV3Option.Text = "V2"
        Me.CheckV3Option.UseVisualStyleBackColor = True
        '
        'TextV3Input
        '
        Me.TextV3Input.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextV3Input.Location = New System.Drawing.Point(783, 35)
        Me.TextV3Input.Name = "TextV3Input"
        Me.TextV3Input.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextV3Input.Size = New System.Drawing.Size(32, 22)
        Me.TextV3Input.TabIndex = 60
        Me.TextV3Input.Text = "V2"
        Me.TextV3Input.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BuuuidDF
        '
        Me.BuuuidDF.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BuuuidDF.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BuuuidDF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BuuuidDF.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold)
        Me.BuuuidDF.Location = New System.Drawing.Point(6, 36)
        Me.BuuuidDF.Name = "BuuuidDF"
        Me.BuuuidDF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BuuuidDF.Size = New System.Drawing.Size(74, 19)
        Me.BuuuidDF.TabIndex = 47
        Me.BuuuidDF.Text = "Guid Default"
        Me.BuuuidDF.UseVisualStyleBackColor = False
        '
        'Buuid
        '
        Me.Buuid.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Buuid.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Buuid.Enabled = False
        Me.Buuid.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Buuid.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold)
        Me.Buuid.Location = New System.Drawing.Point(6, 54)
        Me.Buuid.Name = "Buuid"
        Me.Buuid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Buuid.Size = New System.Drawing.Size(47, 19)
        Me.Buuid.TabIndex = 46
        Me.Buuid.Text = "Guid +"
        Me.Buuid.UseVisualStyleBackColor = False
        '
        'uuid2
        '
        Me.uuid2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.uuid2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uuid2.Location = New System.Drawing.Point(136, 34)
        Me.uuid2.Name = "uuid2"
        Me.uuid2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.uuid2.Size = New System.Drawing.Size(323, 21)
        Me.uuid2.TabIndex = 44
        Me.uuid2.Text = "16e78469-64af-406d-9cfd-895e724198f0"
        '
        'Label22
        '
        Me.Label22.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(80, 38)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(48, 16)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "uuid ="
        '
        'invoiceHash2
        '
        Me.invoiceHash2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.invoiceHash2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.invoiceHash2.Location = New System.Drawing.Point(110, 13)
        Me.invoiceHash2.Name = "invoiceHash2"
        Me.invoiceHash2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.invoiceHash2.Size = New System.Drawing.Size(337, 21)
        Me.invoiceHash2.TabIndex = 42
        Me.invoiceHash2.Text = "PEx8bNFcEMEpHzUVvQntQI6ot8eFqTT/l59b+H1HqX4="
        '
        'Label23
        '
        Me.Label23.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(7, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(97, 16)
        Me.Label23.TabIndex = 41
        Me.Label23.Text = "invoiceHash ="
        '
        'Label21
        '
        Me.Label21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(27, 73)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(66, 16)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "invoice ="
        '
        'invoice2
        '
        Me.invoice2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.invoice2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.invoice2.Location = New System.Drawing.Point(20, 91)
        Me.invoice2.Multiline = True
        Me.invoice2.Name = "invoice2"
        Me.invoice2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.invoice2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.invoice2.Size = New System.Drawing.Size(713, 300)
        Me.invoice2.TabIndex = 37
        Me.invoice2.Text = resources.GetString("invoice2.Text")
        '
        'en2
        '
        Me.en2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.en2.Location = New System.Drawing.Point(826, 6)
        Me.en2.Name = "en2"
        Me.en2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.en2.Size = New System.Drawing.Size(42, 22)
        Me.en2.TabIndex = 34
        Me.en2.Text = "en"
        '
        'Label19
        '
        Me.Label19.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(662, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(167, 16)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "accept-language en ar = "
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Butenc)
        Me.TabPage6.Controls.Add(Me.TextSTR)
        Me.TabPage6.Controls.Add(Me.Label1)
        Me.TabPage6.Controls.Add(Me.Texthex)
        Me.TabPage6.Controls.Add(Me.Butsaveqr)
        Me.TabPage6.Controls.Add(Me.btGenerarQR)
        Me.TabPage6.Controls.Add(Me.txtTextoLibre)
        Me.TabPage6.Controls.Add(Me.imgQR)
        Me.TabPage6.Controls.Add(Me.InvoiceTaxAmount1)
        Me.TabPage6.Controls.Add(Me.InvoiceTotalAmount1)
        Me.TabPage6.Controls.Add(Me.InvoiceDate1)
        Me.TabPage6.Controls.Add(Me.TaxNumber1)
        Me.TabPage6.Controls.Add(Me.Seller1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "0 - QR PH1 2021"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Butenc
        '
        Me.Butenc.BackColor = System.Drawing.SystemColors.Control
        Me.Butenc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Butenc.ForeColor = System.Drawing.Color.Black
        Me.Butenc.Location = New System.Drawing.Point(16, 9)
        Me.Butenc.Name = "Butenc"
        Me.Butenc.Size = New System.Drawing.Size(158, 36)
        Me.Butenc.TabIndex = 1154
        Me.Butenc.Text = "DES"
        Me.Butenc.UseVisualStyleBackColor = False
        '
        'TextSTR
        '
        Me.TextSTR.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextSTR.BackColor = System.Drawing.Color.White
        Me.TextSTR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextSTR.Location = New System.Drawing.Point(284, 337)
        Me.TextSTR.MaxLength = 1000
        Me.TextSTR.Multiline = True
        Me.TextSTR.Name = "TextSTR"
        Me.TextSTR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextSTR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextSTR.Size = New System.Drawing.Size(823, 54)
        Me.TextSTR.TabIndex = 1153
        Me.TextSTR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(516, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(348, 25)
        Me.Label1.TabIndex = 1152
        Me.Label1.Text = "Supports Arabic and unlimited length"
        '
        'Texthex
        '
        Me.Texthex.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Texthex.BackColor = System.Drawing.Color.White
        Me.Texthex.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Texthex.Location = New System.Drawing.Point(284, 274)
        Me.Texthex.MaxLength = 1000
        Me.Texthex.Multiline = True
        Me.Texthex.Name = "Texthex"
        Me.Texthex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Texthex.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Texthex.Size = New System.Drawing.Size(823, 54)
        Me.Texthex.TabIndex = 1151
        Me.Texthex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Butsaveqr
        '
        Me.Butsaveqr.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Butsaveqr.BackColor = System.Drawing.SystemColors.Control
        Me.Butsaveqr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Butsaveqr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Butsaveqr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Butsaveqr.ForeColor = System.Drawing.Color.Black
        Me.Butsaveqr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butsaveqr.Location = New System.Drawing.Point(811, 112)
        Me.Butsaveqr.Name = "Butsaveqr"
        Me.Butsaveqr.Size = New System.Drawing.Size(126, 41)
        Me.Butsaveqr.TabIndex = 1150
        Me.Butsaveqr.Text = "Save "
        Me.Butsaveqr.UseVisualStyleBackColor = False
        '
        'btGenerarQR
        '
        Me.btGenerarQR.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btGenerarQR.BackColor = System.Drawing.SystemColors.Control
        Me.btGenerarQR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btGenerarQR.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btGenerarQR.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGenerarQR.ForeColor = System.Drawing.Color.Black
        Me.btGenerarQR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btGenerarQR.Location = New System.Drawing.Point(811, 64)
        Me.btGenerarQR.Name = "btGenerarQR"
        Me.btGenerarQR.Size = New System.Drawing.Size(126, 43)
        Me.btGenerarQR.TabIndex = 1149
        Me.btGenerarQR.Text = "QR"
        Me.btGenerarQR.UseVisualStyleBackColor = False
        '
        'txtTextoLibre
        '
        Me.txtTextoLibre.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtTextoLibre.BackColor = System.Drawing.Color.White
        Me.txtTextoLibre.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTextoLibre.Location = New System.Drawing.Point(287, 213)
        Me.txtTextoLibre.MaxLength = 1000
        Me.txtTextoLibre.Multiline = True
        Me.txtTextoLibre.Name = "txtTextoLibre"
        Me.txtTextoLibre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextoLibre.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTextoLibre.Size = New System.Drawing.Size(820, 54)
        Me.txtTextoLibre.TabIndex = 1148
        Me.txtTextoLibre.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'imgQR
        '
        Me.imgQR.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.imgQR.BackColor = System.Drawing.Color.White
        Me.imgQR.Location = New System.Drawing.Point(592, 41)
        Me.imgQR.Name = "imgQR"
        Me.imgQR.Size = New System.Drawing.Size(183, 153)
        Me.imgQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgQR.TabIndex = 1147
        Me.imgQR.TabStop = False
        '
        'InvoiceTaxAmount1
        '
        Me.InvoiceTaxAmount1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.InvoiceTaxAmount1.Location = New System.Drawing.Point(16, 170)
        Me.InvoiceTaxAmount1.MaxLength = 15
        Me.InvoiceTaxAmount1.Multiline = True
        Me.InvoiceTaxAmount1.Name = "InvoiceTaxAmount1"
        Me.InvoiceTaxAmount1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InvoiceTaxAmount1.Size = New System.Drawing.Size(271, 20)
        Me.InvoiceTaxAmount1.TabIndex = 1146
        Me.InvoiceTaxAmount1.Text = "150000.00"
        '
        'InvoiceTotalAmount1
        '
        Me.InvoiceTotalAmount1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.InvoiceTotalAmount1.Location = New System.Drawing.Point(16, 145)
        Me.InvoiceTotalAmount1.MaxLength = 15
        Me.InvoiceTotalAmount1.Multiline = True
        Me.InvoiceTotalAmount1.Name = "InvoiceTotalAmount1"
        Me.InvoiceTotalAmount1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InvoiceTotalAmount1.Size = New System.Drawing.Size(271, 20)
        Me.InvoiceTotalAmount1.TabIndex = 1145
        Me.InvoiceTotalAmount1.Text = "10000000.00"
        '
        'InvoiceDate1
        '
        Me.InvoiceDate1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.InvoiceDate1.Location = New System.Drawing.Point(16, 121)
        Me.InvoiceDate1.MaxLength = 20
        Me.InvoiceDate1.Multiline = True
        Me.InvoiceDate1.Name = "InvoiceDate1"
        Me.InvoiceDate1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InvoiceDate1.Size = New System.Drawing.Size(271, 20)
        Me.InvoiceDate1.TabIndex = 1144
        '
        'TaxNumber1
        '
        Me.TaxNumber1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TaxNumber1.Location = New System.Drawing.Point(16, 97)
        Me.TaxNumber1.MaxLength = 30
        Me.TaxNumber1.Multiline = True
        Me.TaxNumber1.Name = "TaxNumber1"
        Me.TaxNumber1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TaxNumber1.Size = New System.Drawing.Size(271, 20)
        Me.TaxNumber1.TabIndex = 1143
        Me.TaxNumber1.Text = "300254235458456"
        '
        'Seller1
        '
        Me.Seller1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Seller1.Location = New System.Drawing.Point(16, 72)
        Me.Seller1.MaxLength = 30
        Me.Seller1.Multiline = True
        Me.Seller1.Name = "Seller1"
        Me.Seller1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Seller1.Size = New System.Drawing.Size(271, 20)
        Me.Seller1.TabIndex = 1142
        Me.Seller1.Text = "مشاريع وحلول Evtero.com"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label20)
        Me.TabPage7.Controls.Add(Me.Label7)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "About"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label20.AutoSize = True
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(543, 299)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(91, 16)
        Me.Label20.TabIndex = 1154
        Me.Label20.Text = "Evtero.com"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(367, 161)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(443, 125)
        Me.Label7.TabIndex = 1153
        Me.Label7.Text = "ZATCA KSA ... P1 & P2 Code administrator Evtero.com " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Kingdom Saudi Arabia" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "what" &
    "sapp technical support" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "966500000123+" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*_-"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label28)
        Me.TabPage8.Controls.Add(Me.virtual)
        Me.TabPage8.Controls.Add(Me.Chevirtual)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(1123, 404)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "fatoora.zatca.gov.sa - API"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label28.AutoSize = True
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label28.ForeColor = System.Drawing.Color.Blue
        Me.Label28.Location = New System.Drawing.Point(542, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(232, 16)
        Me.Label28.TabIndex = 1155
        Me.Label28.Text = "See the manual setup method here"
        '
        'virtual
        '
        Me.virtual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.virtual.BackColor = System.Drawing.Color.White
        Me.virtual.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.virtual.Location = New System.Drawing.Point(25, 35)
        Me.virtual.Multiline = True
        Me.virtual.Name = "virtual"
        Me.virtual.ReadOnly = True
        Me.virtual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.virtual.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.virtual.Size = New System.Drawing.Size(1078, 349)
        Me.virtual.TabIndex = 64
        Me.virtual.Text = resources.GetString("virtual.Text")
        '
        'Chevirtual
        '
        Me.Chevirtual.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Chevirtual.AutoSize = True
        Me.Chevirtual.Checked = True
        Me.Chevirtual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chevirtual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chevirtual.ForeColor = System.Drawing.Color.Gray
        Me.Chevirtual.Location = New System.Drawing.Point(800, 10)
        Me.Chevirtual.Name = "Chevirtual"
        Me.Chevirtual.Size = New System.Drawing.Size(303, 19)
        Me.Chevirtual.TabIndex = 55
        Me.Chevirtual.Text = "تهيئة البيئة الافتراضية Configure the virtual environment"
        Me.Chevirtual.UseVisualStyleBackColor = True
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(82, 17)
        Me.ToolStripStatusLabel1.Text = "base64decode"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(84, 17)
        Me.ToolStripStatusLabel2.Text = "XML FATOORA"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button6.BackColor = System.Drawing.SystemColors.Control
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.Black
        Me.Button6.Location = New System.Drawing.Point(319, 714)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(140, 23)
        Me.Button6.TabIndex = 30
        Me.Button6.Text = "XML FATOORA"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button21.BackColor = System.Drawing.SystemColors.Control
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button21.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.ForeColor = System.Drawing.Color.Black
        Me.Button21.Location = New System.Drawing.Point(9, 714)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(140, 23)
        Me.Button21.TabIndex = 31
        Me.Button21.Text = "Base64"
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(1086, 720)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Evtero.com"
        '
        'Button22
        '
        Me.Button22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button22.BackColor = System.Drawing.SystemColors.Control
        Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button22.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button22.ForeColor = System.Drawing.Color.Black
        Me.Button22.Location = New System.Drawing.Point(164, 714)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(140, 23)
        Me.Button22.TabIndex = 33
        Me.Button22.Text = "SHA256"
        Me.Button22.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1167, 741)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Min OAS3"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.imgQR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
