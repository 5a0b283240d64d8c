Partial Class invoiceXML
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(invoiceXML))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.privateKey = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.certificateContent = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.FATORA = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Patchuser = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.OpenFileDialog_XML = New System.Windows.Forms.OpenFileDialog()
        Me.TextH = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextQR = New System.Windows.Forms.TextBox()
        Me.imgQR = New System.Windows.Forms.PictureBox()
        Me.InvoiceTypeCodeCOM = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComPIH = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CRNSJ = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Teidtax = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextActualDeliveryDate = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBLatestDeliveryDate = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CombocacPaymentMeans = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CombTAXRE = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextPercent = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TexTaxTotal = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TexTaxableAmount = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextcbcPrepaidAmountcurrencyIDSAR = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TexcbcPayableAmountcurrencyIDSAR = New System.Windows.Forms.TextBox()
        Me.UUIDte = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ReportButton = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Databarcood = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbcRegistrationNametext = New System.Windows.Forms.TextBox()
        Me.Butsaveqr = New System.Windows.Forms.Button()
        Me.Checkasm = New System.Windows.Forms.CheckBox()
        Me.Cheline = New System.Windows.Forms.CheckBox()
        Me.Chectottax = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Referencetotheinvoice = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.InstructionNote = New System.Windows.Forms.TextBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.Buttcle = New System.Windows.Forms.Button()
        CType(Me.imgQR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Databarcood, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(562, 181)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "private Key"
        '
        'privateKey
        '
        Me.privateKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.privateKey.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.privateKey.Location = New System.Drawing.Point(562, 206)
        Me.privateKey.Multiline = True
        Me.privateKey.Name = "privateKey"
        Me.privateKey.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.privateKey.Size = New System.Drawing.Size(332, 71)
        Me.privateKey.TabIndex = 14
        Me.privateKey.Text = "YOUR_PRIVATE_KEY"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(896, 181)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "certificateContent"
        '
        'certificateContent
        '
        Me.certificateContent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.certificateContent.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.certificateContent.Location = New System.Drawing.Point(900, 209)
        Me.certificateContent.Multiline = True
        Me.certificateContent.Name = "certificateContent"
        Me.certificateContent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.certificateContent.Size = New System.Drawing.Size(413, 66)
        Me.certificateContent.TabIndex = 12
        Me.certificateContent.Text = resources.GetString("certificateContent.Text")
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(14, 625)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(553, 106)
        Me.TextBox1.TabIndex = 11
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(640, 577)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(156, 29)
        Me.Button6.TabIndex = 21
        Me.Button6.Text = "Signing E-Invoice "
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(661, 486)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 29)
        Me.Button5.TabIndex = 20
        Me.Button5.Text = "Validating E-Invoice"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(661, 457)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(111, 29)
        Me.Button4.TabIndex = 19
        Me.Button4.Text = "Validating QR"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(661, 428)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(111, 29)
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "Validating Hashing"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(661, 399)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 29)
        Me.Button2.TabIndex = 17
        Me.Button2.Text = "QR"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(661, 372)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 29)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "HASH"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(640, 534)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(156, 37)
        Me.Button7.TabIndex = 22
        Me.Button7.Text = "Create fatora xml 0200000"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'FATORA
        '
        Me.FATORA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FATORA.BackColor = System.Drawing.Color.Black
        Me.FATORA.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FATORA.ForeColor = System.Drawing.Color.White
        Me.FATORA.Location = New System.Drawing.Point(20, 495)
        Me.FATORA.Multiline = True
        Me.FATORA.Name = "FATORA"
        Me.FATORA.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FATORA.Size = New System.Drawing.Size(553, 108)
        Me.FATORA.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(23, 472)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Create xml fatoora for ZATCA UBL"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(17, 604)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Event for xml  Signing E-Invoice ...HASH...QR...|"
        '
        'Patchuser
        '
        Me.Patchuser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Patchuser.BackColor = System.Drawing.Color.White
        Me.Patchuser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Patchuser.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Patchuser.ForeColor = System.Drawing.Color.Red
        Me.Patchuser.Location = New System.Drawing.Point(774, 709)
        Me.Patchuser.MaxLength = 99
        Me.Patchuser.Name = "Patchuser"
        Me.Patchuser.ReadOnly = True
        Me.Patchuser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Patchuser.Size = New System.Drawing.Size(539, 22)
        Me.Patchuser.TabIndex = 839
        Me.Patchuser.TabStop = False
        Me.Patchuser.Text = "  "
        Me.Patchuser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Location = New System.Drawing.Point(571, 708)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(189, 23)
        Me.Button8.TabIndex = 840
        Me.Button8.Text = "Browse file XML and open Sig"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'OpenFileDialog_XML
        '
        Me.OpenFileDialog_XML.FileName = "OpenFileDialog1"
        '
        'TextH
        '
        Me.TextH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextH.BackColor = System.Drawing.Color.White
        Me.TextH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextH.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextH.ForeColor = System.Drawing.Color.Green
        Me.TextH.Location = New System.Drawing.Point(784, 306)
        Me.TextH.MaxLength = 99
        Me.TextH.Name = "TextH"
        Me.TextH.ReadOnly = True
        Me.TextH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextH.Size = New System.Drawing.Size(529, 22)
        Me.TextH.TabIndex = 841
        Me.TextH.TabStop = False
        Me.TextH.Text = "  "
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(722, 308)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 16)
        Me.Label5.TabIndex = 842
        Me.Label5.Text = "HASH :"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(739, 336)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 16)
        Me.Label6.TabIndex = 844
        Me.Label6.Text = "QR :"
        '
        'TextQR
        '
        Me.TextQR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextQR.BackColor = System.Drawing.Color.White
        Me.TextQR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextQR.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextQR.ForeColor = System.Drawing.Color.Green
        Me.TextQR.Location = New System.Drawing.Point(784, 334)
        Me.TextQR.MaxLength = 99
        Me.TextQR.Multiline = True
        Me.TextQR.Name = "TextQR"
        Me.TextQR.ReadOnly = True
        Me.TextQR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextQR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextQR.Size = New System.Drawing.Size(529, 65)
        Me.TextQR.TabIndex = 843
        Me.TextQR.TabStop = False
        '
        'imgQR
        '
        Me.imgQR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgQR.BackColor = System.Drawing.Color.White
        Me.imgQR.Location = New System.Drawing.Point(880, 403)
        Me.imgQR.Name = "imgQR"
        Me.imgQR.Size = New System.Drawing.Size(414, 270)
        Me.imgQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgQR.TabIndex = 1148
        Me.imgQR.TabStop = False
        '
        'InvoiceTypeCodeCOM
        '
        Me.InvoiceTypeCodeCOM.ForeColor = System.Drawing.Color.Black
        Me.InvoiceTypeCodeCOM.FormattingEnabled = True
        Me.InvoiceTypeCodeCOM.Items.AddRange(New Object() {"388", "383", "381"})
        Me.InvoiceTypeCodeCOM.Location = New System.Drawing.Point(152, 89)
        Me.InvoiceTypeCodeCOM.Name = "InvoiceTypeCodeCOM"
        Me.InvoiceTypeCodeCOM.Size = New System.Drawing.Size(50, 24)
        Me.InvoiceTypeCodeCOM.TabIndex = 1149
        Me.InvoiceTypeCodeCOM.Text = "388"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(13, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 16)
        Me.Label7.TabIndex = 1150
        Me.Label7.Text = "InvoiceTypeCode :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(0, 228)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 16)
        Me.Label8.TabIndex = 1152
        Me.Label8.Text = "PIH NUM FATORA :"
        '
        'ComPIH
        '
        Me.ComPIH.ForeColor = System.Drawing.Color.Black
        Me.ComPIH.FormattingEnabled = True
        Me.ComPIH.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComPIH.Location = New System.Drawing.Point(145, 225)
        Me.ComPIH.Name = "ComPIH"
        Me.ComPIH.Size = New System.Drawing.Size(50, 24)
        Me.ComPIH.TabIndex = 1151
        Me.ComPIH.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(64, 264)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 16)
        Me.Label9.TabIndex = 1154
        Me.Label9.Text = "CRN :"
        '
        'CRNSJ
        '
        Me.CRNSJ.BackColor = System.Drawing.Color.White
        Me.CRNSJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CRNSJ.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRNSJ.ForeColor = System.Drawing.Color.Black
        Me.CRNSJ.Location = New System.Drawing.Point(141, 262)
        Me.CRNSJ.MaxLength = 99
        Me.CRNSJ.Name = "CRNSJ"
        Me.CRNSJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CRNSJ.Size = New System.Drawing.Size(120, 22)
        Me.CRNSJ.TabIndex = 1153
        Me.CRNSJ.TabStop = False
        Me.CRNSJ.Text = "40000000000004"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(63, 287)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 1156
        Me.Label10.Text = "ID TAX :"
        '
        'Teidtax
        '
        Me.Teidtax.BackColor = System.Drawing.Color.White
        Me.Teidtax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Teidtax.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Teidtax.ForeColor = System.Drawing.Color.Black
        Me.Teidtax.Location = New System.Drawing.Point(141, 285)
        Me.Teidtax.MaxLength = 99
        Me.Teidtax.Name = "Teidtax"
        Me.Teidtax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Teidtax.Size = New System.Drawing.Size(120, 22)
        Me.Teidtax.TabIndex = 1155
        Me.Teidtax.TabStop = False
        Me.Teidtax.Text = "300075588700003"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(7, 319)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(103, 16)
        Me.Label11.TabIndex = 1158
        Me.Label11.Text = "ActualDeliveryDate :"
        '
        'TextActualDeliveryDate
        '
        Me.TextActualDeliveryDate.BackColor = System.Drawing.Color.White
        Me.TextActualDeliveryDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextActualDeliveryDate.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextActualDeliveryDate.ForeColor = System.Drawing.Color.Black
        Me.TextActualDeliveryDate.Location = New System.Drawing.Point(141, 317)
        Me.TextActualDeliveryDate.MaxLength = 99
        Me.TextActualDeliveryDate.Name = "TextActualDeliveryDate"
        Me.TextActualDeliveryDate.ReadOnly = True
        Me.TextActualDeliveryDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextActualDeliveryDate.Size = New System.Drawing.Size(120, 22)
        Me.TextActualDeliveryDate.TabIndex = 1157
        Me.TextActualDeliveryDate.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(275, 321)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(102, 16)
        Me.Label12.TabIndex = 1160
        Me.Label12.Text = "LatestDeliveryDate :"
        '
        'TextBLatestDeliveryDate
        '
        Me.TextBLatestDeliveryDate.BackColor = System.Drawing.Color.White
        Me.TextBLatestDeliveryDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBLatestDeliveryDate.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBLatestDeliveryDate.ForeColor = System.Drawing.Color.Black
        Me.TextBLatestDeliveryDate.Location = New System.Drawing.Point(416, 319)
        Me.TextBLatestDeliveryDate.MaxLength = 99
        Me.TextBLatestDeliveryDate.Name = "TextBLatestDeliveryDate"
        Me.TextBLatestDeliveryDate.ReadOnly = True
        Me.TextBLatestDeliveryDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBLatestDeliveryDate.Size = New System.Drawing.Size(120, 22)
        Me.TextBLatestDeliveryDate.TabIndex = 1159
        Me.TextBLatestDeliveryDate.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(10, 348)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 1162
        Me.Label13.Text = "PaymentMeansCode :"
        '
        'CombocacPaymentMeans
        '
        Me.CombocacPaymentMeans.ForeColor = System.Drawing.Color.Black
        Me.CombocacPaymentMeans.FormattingEnabled = True
        Me.CombocacPaymentMeans.Items.AddRange(New Object() {"10", "30", "42", "48", "1"})
        Me.CombocacPaymentMeans.Location = New System.Drawing.Point(152, 346)
        Me.CombocacPaymentMeans.Name = "CombocacPaymentMeans"
        Me.CombocacPaymentMeans.Size = New System.Drawing.Size(59, 24)
        Me.CombocacPaymentMeans.TabIndex = 1161
        Me.CombocacPaymentMeans.Text = "10"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(10, 373)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 16)
        Me.Label14.TabIndex = 1164
        Me.Label14.Text = "PaymentMeansCode :"
        '
        'CombTAXRE
        '
        Me.CombTAXRE.ForeColor = System.Drawing.Color.Black
        Me.CombTAXRE.FormattingEnabled = True
        Me.CombTAXRE.Items.AddRange(New Object() {"O", "E", "S", "Z"})
        Me.CombTAXRE.Location = New System.Drawing.Point(152, 371)
        Me.CombTAXRE.Name = "CombTAXRE"
        Me.CombTAXRE.Size = New System.Drawing.Size(59, 24)
        Me.CombTAXRE.TabIndex = 1163
        Me.CombTAXRE.Text = "S"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(56, 398)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 16)
        Me.Label15.TabIndex = 1166
        Me.Label15.Text = "Percent :"
        '
        'TextPercent
        '
        Me.TextPercent.BackColor = System.Drawing.Color.White
        Me.TextPercent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextPercent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPercent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextPercent.Location = New System.Drawing.Point(130, 397)
        Me.TextPercent.MaxLength = 99
        Me.TextPercent.Name = "TextPercent"
        Me.TextPercent.ReadOnly = True
        Me.TextPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPercent.Size = New System.Drawing.Size(60, 15)
        Me.TextPercent.TabIndex = 1165
        Me.TextPercent.TabStop = False
        Me.TextPercent.Text = "15"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(213, 398)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(18, 16)
        Me.Label16.TabIndex = 1167
        Me.Label16.Text = "%"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(57, 422)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 16)
        Me.Label17.TabIndex = 1169
        Me.Label17.Text = "TaxTotal :"
        '
        'TexTaxTotal
        '
        Me.TexTaxTotal.BackColor = System.Drawing.Color.White
        Me.TexTaxTotal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TexTaxTotal.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexTaxTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TexTaxTotal.Location = New System.Drawing.Point(131, 422)
        Me.TexTaxTotal.MaxLength = 99
        Me.TexTaxTotal.Name = "TexTaxTotal"
        Me.TexTaxTotal.ReadOnly = True
        Me.TexTaxTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TexTaxTotal.Size = New System.Drawing.Size(60, 15)
        Me.TexTaxTotal.TabIndex = 1168
        Me.TexTaxTotal.TabStop = False
        Me.TexTaxTotal.Text = "144.90"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(323, 348)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(87, 16)
        Me.Label18.TabIndex = 1171
        Me.Label18.Text = "TaxableAmount :"
        '
        'TexTaxableAmount
        '
        Me.TexTaxableAmount.BackColor = System.Drawing.Color.White
        Me.TexTaxableAmount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TexTaxableAmount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexTaxableAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TexTaxableAmount.Location = New System.Drawing.Point(446, 346)
        Me.TexTaxableAmount.MaxLength = 99
        Me.TexTaxableAmount.Name = "TexTaxableAmount"
        Me.TexTaxableAmount.ReadOnly = True
        Me.TexTaxableAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TexTaxableAmount.Size = New System.Drawing.Size(84, 15)
        Me.TexTaxableAmount.TabIndex = 1170
        Me.TexTaxableAmount.TabStop = False
        Me.TexTaxableAmount.Text = "966.00"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(232, 370)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(163, 16)
        Me.Label19.TabIndex = 1173
        Me.Label19.Text = "Tax Exclusive Amount currency :"
        '
        'TexcbcTaxExclusiveAmountcurrencyIDSAR
        '
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.BackColor = System.Drawing.Color.White
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.Location = New System.Drawing.Point(445, 370)
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.MaxLength = 99
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.Name = "TexcbcTaxExclusiveAmountcurrencyIDSAR"
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.ReadOnly = True
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.Size = New System.Drawing.Size(84, 15)
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.TabIndex = 1172
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.TabStop = False
        Me.TexcbcTaxExclusiveAmountcurrencyIDSAR.Text = "964.00"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(233, 395)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(156, 16)
        Me.Label20.TabIndex = 1175
        Me.Label20.Text = "TaxInclusive Amount currency :"
        '
        'TextcbcTaxInclusiveAmountcurrencyIDSAR
        '
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.BackColor = System.Drawing.Color.White
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.Location = New System.Drawing.Point(446, 395)
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.MaxLength = 99
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.Name = "TextcbcTaxInclusiveAmountcurrencyIDSAR"
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.ReadOnly = True
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.Size = New System.Drawing.Size(84, 15)
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.TabIndex = 1174
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.TabStop = False
        Me.TextcbcTaxInclusiveAmountcurrencyIDSAR.Text = "1108.90"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(513, 396)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 16)
        Me.Label21.TabIndex = 1177
        Me.Label21.Text = "Discount :"
        '
        'TexcbcAllowanceTotalAmountcurrencyIDSAR
        '
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.BackColor = System.Drawing.Color.White
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.Location = New System.Drawing.Point(591, 398)
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.MaxLength = 99
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.Name = "TexcbcAllowanceTotalAmountcurrencyIDSAR"
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.ReadOnly = True
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.Size = New System.Drawing.Size(60, 15)
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.TabIndex = 1176
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.TabStop = False
        Me.TexcbcAllowanceTotalAmountcurrencyIDSAR.Text = "2.00"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(259, 419)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(133, 16)
        Me.Label22.TabIndex = 1179
        Me.Label22.Text = "Prepaid Amount currency :"
        '
        'TextcbcPrepaidAmountcurrencyIDSAR
        '
        Me.TextcbcPrepaidAmountcurrencyIDSAR.BackColor = System.Drawing.Color.White
        Me.TextcbcPrepaidAmountcurrencyIDSAR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextcbcPrepaidAmountcurrencyIDSAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextcbcPrepaidAmountcurrencyIDSAR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextcbcPrepaidAmountcurrencyIDSAR.Location = New System.Drawing.Point(446, 419)
        Me.TextcbcPrepaidAmountcurrencyIDSAR.MaxLength = 99
        Me.TextcbcPrepaidAmountcurrencyIDSAR.Name = "TextcbcPrepaidAmountcurrencyIDSAR"
        Me.TextcbcPrepaidAmountcurrencyIDSAR.ReadOnly = True
        Me.TextcbcPrepaidAmountcurrencyIDSAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextcbcPrepaidAmountcurrencyIDSAR.Size = New System.Drawing.Size(84, 15)
        Me.TextcbcPrepaidAmountcurrencyIDSAR.TabIndex = 1178
        Me.TextcbcPrepaidAmountcurrencyIDSAR.TabStop = False
        Me.TextcbcPrepaidAmountcurrencyIDSAR.Text = "0.00"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(259, 442)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(135, 16)
        Me.Label23.TabIndex = 1181
        Me.Label23.Text = "Payable Amount currency :"
        '
        'TexcbcPayableAmountcurrencyIDSAR
        '
        Me.TexcbcPayableAmountcurrencyIDSAR.BackColor = System.Drawing.Color.White
        Me.TexcbcPayableAmountcurrencyIDSAR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TexcbcPayableAmountcurrencyIDSAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexcbcPayableAmountcurrencyIDSAR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TexcbcPayableAmountcurrencyIDSAR.Location = New System.Drawing.Point(446, 442)
        Me.TexcbcPayableAmountcurrencyIDSAR.MaxLength = 99
        Me.TexcbcPayableAmountcurrencyIDSAR.Name = "TexcbcPayableAmountcurrencyIDSAR"
        Me.TexcbcPayableAmountcurrencyIDSAR.ReadOnly = True
        Me.TexcbcPayableAmountcurrencyIDSAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TexcbcPayableAmountcurrencyIDSAR.Size = New System.Drawing.Size(84, 15)
        Me.TexcbcPayableAmountcurrencyIDSAR.TabIndex = 1180
        Me.TexcbcPayableAmountcurrencyIDSAR.TabStop = False
        Me.TexcbcPayableAmountcurrencyIDSAR.Text = "1108.90"
        '
        'UUIDte
        '
        Me.UUIDte.BackColor = System.Drawing.Color.White
        Me.UUIDte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UUIDte.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UUIDte.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UUIDte.Location = New System.Drawing.Point(783, 280)
        Me.UUIDte.Name = "UUIDte"
        Me.UUIDte.ReadOnly = True
        Me.UUIDte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UUIDte.Size = New System.Drawing.Size(530, 22)
        Me.UUIDte.TabIndex = 1248
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(722, 282)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(36, 16)
        Me.Label24.TabIndex = 1247
        Me.Label24.Text = "uuid ="
        '
        'ReportButton
        '
        Me.ReportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportButton.BackColor = System.Drawing.SystemColors.Control
        Me.ReportButton.Location = New System.Drawing.Point(640, 610)
        Me.ReportButton.Name = "ButREP"
        Me.ReportButton.Size = New System.Drawing.Size(156, 34)
        Me.ReportButton.TabIndex = 1249
        Me.ReportButton.Text = "Reporting API  Invoice 02"
        Me.ReportButton.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Red
        Me.Label25.Location = New System.Drawing.Point(588, 551)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(47, 16)
        Me.Label25.TabIndex = 1250
        Me.Label25.Text = "Step 1"
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Red
        Me.Label26.Location = New System.Drawing.Point(588, 585)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(47, 16)
        Me.Label26.TabIndex = 1251
        Me.Label26.Text = "Step 2"
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Location = New System.Drawing.Point(588, 621)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(47, 16)
        Me.Label27.TabIndex = 1252
        Me.Label27.Text = "Step 3"
        '
        'Databarcood
        '
        Me.Databarcood.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Databarcood.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Databarcood.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Databarcood.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Databarcood.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.Databarcood.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Databarcood.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Databarcood.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Databarcood.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.Column1})
        Me.Databarcood.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Databarcood.DefaultCellStyle = DataGridViewCellStyle2
        Me.Databarcood.GridColor = System.Drawing.Color.Black
        Me.Databarcood.Location = New System.Drawing.Point(518, 12)
        Me.Databarcood.Name = "Databarcood"
        Me.Databarcood.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Databarcood.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Databarcood.RowHeadersWidth = 51
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.Databarcood.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.Databarcood.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Databarcood.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Databarcood.Size = New System.Drawing.Size(795, 163)
        Me.Databarcood.TabIndex = 1246
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn6.HeaderText = " Item or service details"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 10
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 98
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "unit price"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 50
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = " Quantity"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 54
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = " Taxable Amount"
        Me.DataGridViewTextBoxColumn9.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 84
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = " discounts"
        Me.DataGridViewTextBoxColumn10.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 59
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = " Tax rate"
        Me.DataGridViewTextBoxColumn11.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn11.Width = 51
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = " Tax amount"
        Me.DataGridViewTextBoxColumn12.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn12.Width = 65
        '
        'Column1
        '
        Me.Column1.HeaderText = " The total is inclusive of value added tax"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 111
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(204, 226)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 16)
        Me.Label28.TabIndex = 1254
        Me.Label28.Text = "RegistrationName :"
        '
        'cbcRegistrationNametext
        '
        Me.cbcRegistrationNametext.BackColor = System.Drawing.Color.White
        Me.cbcRegistrationNametext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cbcRegistrationNametext.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbcRegistrationNametext.ForeColor = System.Drawing.Color.Black
        Me.cbcRegistrationNametext.Location = New System.Drawing.Point(344, 225)
        Me.cbcRegistrationNametext.MaxLength = 99
        Me.cbcRegistrationNametext.Name = "cbcRegistrationNametext"
        Me.cbcRegistrationNametext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbcRegistrationNametext.Size = New System.Drawing.Size(212, 22)
        Me.cbcRegistrationNametext.TabIndex = 1253
        Me.cbcRegistrationNametext.TabStop = False
        Me.cbcRegistrationNametext.Text = "Sample Trading Company"
        '
        'Butsaveqr
        '
        Me.Butsaveqr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Butsaveqr.BackColor = System.Drawing.SystemColors.Control
        Me.Butsaveqr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Butsaveqr.Font = New System.Drawing.Font("Arial Narrow", 9.75!)
        Me.Butsaveqr.ForeColor = System.Drawing.Color.Black
        Me.Butsaveqr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butsaveqr.Location = New System.Drawing.Point(1217, 679)
        Me.Butsaveqr.Name = "Butsaveqr"
        Me.Butsaveqr.Size = New System.Drawing.Size(77, 29)
        Me.Butsaveqr.TabIndex = 1255
        Me.Butsaveqr.Text = "Save "
        Me.Butsaveqr.UseVisualStyleBackColor = False
        '
        'Checkasm
        '
        Me.Checkasm.AutoSize = True
        Me.Checkasm.Checked = True
        Me.Checkasm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Checkasm.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Checkasm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkasm.ForeColor = System.Drawing.Color.Red
        Me.Checkasm.Location = New System.Drawing.Point(65, 12)
        Me.Checkasm.Name = "Checkasm"
        Me.Checkasm.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Checkasm.Size = New System.Drawing.Size(246, 20)
        Me.Checkasm.TabIndex = 1256
        Me.Checkasm.Text = "Remove the discount from the total"
        Me.Checkasm.UseVisualStyleBackColor = True
        '
        'Cheline
        '
        Me.Cheline.AutoSize = True
        Me.Cheline.Checked = True
        Me.Cheline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cheline.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Cheline.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cheline.ForeColor = System.Drawing.Color.Red
        Me.Cheline.Location = New System.Drawing.Point(152, 33)
        Me.Cheline.Name = "Cheline"
        Me.Cheline.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Cheline.Size = New System.Drawing.Size(182, 20)
        Me.Cheline.TabIndex = 1257
        Me.Cheline.Text = "Add tax with invoice line"
        Me.Cheline.UseVisualStyleBackColor = True
        '
        'Chectottax
        '
        Me.Chectottax.AutoSize = True
        Me.Chectottax.Checked = True
        Me.Chectottax.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chectottax.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Chectottax.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chectottax.ForeColor = System.Drawing.Color.Red
        Me.Chectottax.Location = New System.Drawing.Point(3, 57)
        Me.Chectottax.Name = "Chectottax"
        Me.Chectottax.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Chectottax.Size = New System.Drawing.Size(302, 20)
        Me.Chectottax.TabIndex = 1258
        Me.Chectottax.Text = "Add the tax with the total in the invoice line"
        Me.Chectottax.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label29.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Blue
        Me.Label29.Location = New System.Drawing.Point(657, 679)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(123, 20)
        Me.Label29.TabIndex = 1259
        Me.Label29.Text = "xml configuration file"
        '
        'Referencetotheinvoice
        '
        Me.Referencetotheinvoice.BackColor = System.Drawing.Color.White
        Me.Referencetotheinvoice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Referencetotheinvoice.Enabled = False
        Me.Referencetotheinvoice.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Referencetotheinvoice.ForeColor = System.Drawing.Color.Blue
        Me.Referencetotheinvoice.Location = New System.Drawing.Point(9, 140)
        Me.Referencetotheinvoice.MaxLength = 99
        Me.Referencetotheinvoice.Name = "Referencetotheinvoice"
        Me.Referencetotheinvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Referencetotheinvoice.Size = New System.Drawing.Size(352, 22)
        Me.Referencetotheinvoice.TabIndex = 1260
        Me.Referencetotheinvoice.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(7, 117)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(354, 16)
        Me.Label30.TabIndex = 1261
        Me.Label30.Text = "When choosing 383 or 381, indicate the original invoice number and date :"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(7, 167)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(257, 16)
        Me.Label31.TabIndex = 1263
        Me.Label31.Text = "Mentioning notes is mandatory for invoices 381 - 383:"
        '
        'InstructionNote
        '
        Me.InstructionNote.BackColor = System.Drawing.Color.White
        Me.InstructionNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InstructionNote.Enabled = False
        Me.InstructionNote.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstructionNote.ForeColor = System.Drawing.Color.Blue
        Me.InstructionNote.Location = New System.Drawing.Point(9, 191)
        Me.InstructionNote.MaxLength = 99
        Me.InstructionNote.Name = "InstructionNote"
        Me.InstructionNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InstructionNote.Size = New System.Drawing.Size(352, 22)
        Me.InstructionNote.TabIndex = 1262
        Me.InstructionNote.TabStop = False
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.BackColor = System.Drawing.SystemColors.Control
        Me.Button9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button9.Font = New System.Drawing.Font("Arial Narrow", 9.75!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.Location = New System.Drawing.Point(1181, 178)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(132, 29)
        Me.Button9.TabIndex = 1264
        Me.Button9.Text = "Open text line by line"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.BackColor = System.Drawing.SystemColors.Control
        Me.Button10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button10.Font = New System.Drawing.Font("Arial Narrow", 9.75!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.Location = New System.Drawing.Point(628, 178)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(132, 29)
        Me.Button10.TabIndex = 1265
        Me.Button10.Text = "Open text line by line"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog1"
        '
        'Buttcle
        '
        Me.Buttcle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Buttcle.BackColor = System.Drawing.SystemColors.Control
        Me.Buttcle.Location = New System.Drawing.Point(640, 645)
        Me.Buttcle.Name = "Buttcle"
        Me.Buttcle.Size = New System.Drawing.Size(156, 34)
        Me.Buttcle.TabIndex = 1266
        Me.Buttcle.Text = "Clearance API  Invoice 01"
        Me.Buttcle.UseVisualStyleBackColor = False
        '
        'invoiceXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1325, 743)
        Me.Controls.Add(Me.Buttcle)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.InstructionNote)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Referencetotheinvoice)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Chectottax)
        Me.Controls.Add(Me.Cheline)
        Me.Controls.Add(Me.Checkasm)
        Me.Controls.Add(Me.Butsaveqr)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.cbcRegistrationNametext)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.ReportButton)
        Me.Controls.Add(Me.UUIDte)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Databarcood)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TexcbcPayableAmountcurrencyIDSAR)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TextcbcPrepaidAmountcurrencyIDSAR)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TexcbcAllowanceTotalAmountcurrencyIDSAR)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TextcbcTaxInclusiveAmountcurrencyIDSAR)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TexcbcTaxExclusiveAmountcurrencyIDSAR)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TexTaxableAmount)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TexTaxTotal)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TextPercent)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.CombTAXRE)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CombocacPaymentMeans)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBLatestDeliveryDate)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextActualDeliveryDate)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Teidtax)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CRNSJ)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComPIH)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.InvoiceTypeCodeCOM)
        Me.Controls.Add(Me.imgQR)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextQR)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextH)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Patchuser)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.FATORA)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.privateKey)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.certificateContent)
        Me.Controls.Add(Me.TextBox1)
        Me.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "invoiceXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        CType(Me.imgQR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Databarcood, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
