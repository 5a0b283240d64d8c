Imports SDKNETFrameWorkLib.BLL

''' <summary>
''' Each test shows its own invoiceXML form and calls the click handlers directly with Nothing
''' arguments. The invoice files it reads are deleted in a Finally block, so a failing assertion
''' does not leave them in the program's folder.
''' </summary>
Public Class InvoiceXmlTests
    ' Step 1: Button7 builds the invoice from the grid and InvoiceConfig.ini, shows it and writes it
    ' under Xml_File/Smulation, where Patchuser then points.
    <Fact>
    Public Sub Step1_Button7_WritesTheInvoiceXml()
        Using f As New FatooraZatca.invoiceXML()
            ' Show runs the form's load step, which sets the title. With no invoice type set, the
            ' title must carry 0200000, the code that QrToolsTests ties to P_InvoiceTypeCode 0.
            f.Show()
            Assert.Contains("0200000", f.Text)
            ' Calling the handler directly bypasses the button's enabled state. Afterwards
            ' Patchuser holds the full path of the file that was written.
            f.Button7_Click(Nothing, Nothing)
            Dim written = Ctl(Of TextBox)(f, "Patchuser").Text
            Try
                ' Backslashes are turned into slashes first, so the prefix check still holds if
                ' the form writes Windows separators.
                Assert.StartsWith(Path.Combine(Application.StartupPath, "Xml_File", "Smulation"), written.Replace("\", "/"))
                Dim doc As New XmlDocument()
                ' LoadXml proves the file is well-formed XML. The next assertion requires FATORA
                ' to show exactly the file's text, apart from whitespace around the box's text.
                doc.LoadXml(File.ReadAllText(written))
                Assert.Equal(Ctl(Of TextBox)(f, "FATORA").Text.Trim(), File.ReadAllText(written))
                ' The prefixes come from Ns. The grid's default row gives one line named item 1,
                ' with 966.00 as its line extension.
                Assert.Equal({"item 1"}, Texts(doc, "/i:Invoice/cac:InvoiceLine/cac:Item/cbc:Name"))
                Assert.Equal({"966.00"}, Texts(doc, "/i:Invoice/cac:InvoiceLine/cbc:LineExtensionAmount"))
                ' The double slash searches the whole supplier party, so CompanyID may sit at any
                ' depth under it.
                Assert.Equal({"300075588700003"}, Texts(doc, "//cac:AccountingSupplierParty//cbc:CompanyID"))
                ' Single fails if the document has no UUID or more than one.
                Assert.Equal(Ctl(Of TextBox)(f, "UUIDte").Text, Texts(doc, "/i:Invoice/cbc:UUID").Single())
            Finally
                File.Delete(written)
            End Try
        End Using
    End Sub

    ' Step 1 with two empty grid rows, a company name holding & and <, and the line tax taken from
    ' the grid: the empty rows are dropped, the name is kept, each line total adds its row's tax, and
    ' the signature method is written once.
    <Fact>
    Public Sub Step1_DropsEmptyRows_KeepsTheName_AndTotalsWithTheGridTax()
        ' CloseDialogs cancels any modal box every 500 ms, so a failing step ends the test instead
        ' of blocking it. Disposing t at the end stops that timer.
        Using t = CloseDialogs(), f As New FatooraZatca.invoiceXML()
            f.Show()
            Dim grid = Ctl(Of DataGridView)(f, "Databarcood")
            ' These two rows are added with no values; they are the empty rows the step must drop.
            grid.Rows.Add()
            grid.Rows.Add()
            ' The last value, 115.00, is the 100.00 amount plus the 15.00 tax, which is the
            ' RoundingAmount this line must get.
            grid.Rows.Add("item 2", "100.00", "1.00", "100.00", "0.00", "15.00", "15.00", "115.00")
            ' The writer must escape & and <, or LoadXml below throws; InnerText then reads them
            ' back unescaped.
            Ctl(Of TextBox)(f, "cbcRegistrationNametext").Text = "A & B <Co>"
            Ctl(Of CheckBox)(f, "Cheline").Checked = False
            f.Button7_Click(Nothing, Nothing)
            Dim written = Ctl(Of TextBox)(f, "Patchuser").Text
            ' An empty path means nothing was written, so this fails before ReadAllText is handed
            ' an empty path.
            Assert.NotEqual("", written)
            Dim doc As New XmlDocument()
            Try
                ' The file is deleted as soon as it is loaded, so the later assertions run on the
                ' in-memory document.
                doc.LoadXml(File.ReadAllText(written))
            Finally
                File.Delete(written)
            End Try
            Assert.Equal({"item 1", "item 2"}, Texts(doc, "/i:Invoice/cac:InvoiceLine/cac:Item/cbc:Name"))
            ' For the first line, 1110.90 equals 966.00 plus 144.90 tax; for the second, 115.00
            ' equals 100.00 plus 15.00.
            Assert.Equal({"1110.90", "115.00"}, Texts(doc, "/i:Invoice/cac:InvoiceLine/cac:TaxTotal/cbc:RoundingAmount"))
            Assert.Equal({"A & B <Co>"}, Texts(doc, "//cac:AccountingSupplierParty//cbc:RegistrationName"))
            ' SignatureMethod is counted across the whole document, so a second copy anywhere
            ' fails the test.
            Assert.Equal(1, doc.SelectNodes("//cbc:SignatureMethod", Ns(doc)).Count)
        End Using
    End Sub

    ' Step 2 and the checks: the key and certificate come from PEM files (Button10, Button9), Button6
    ' signs the step-1 file, fills the hash and the QR; the three checks pass, and fail once an
    ' amount in the signed file is changed (the file picked with Button8).
    <Fact>
    Public Sub Step2_SignHashQr_ChecksPass_AndATamperedFileFails()
        Using f As New FatooraZatca.invoiceXML()
            f.Show()
            ' Answer arms its timer before the click, because showing the dialog blocks until the
            ' timer types the path and presses Open.
            Answer(CType(Member(f, "OpenFileDialog2"), FileDialog), TestKeys.KeyFile)
            Ctl(Of Button)(f, "Button10").PerformClick()
            ' Body drops the ----- lines and joins the Base64 lines, so the box must hold only the
            ' key's body.
            Assert.Equal(TestKeys.Body(TestKeys.KeyFile), Ctl(Of TextBox)(f, "privateKey").Text)
            Answer(CType(Member(f, "OpenFileDialog1"), FileDialog), TestKeys.CertFile)
            Ctl(Of Button)(f, "Button9").PerformClick()
            Assert.Equal(TestKeys.Body(TestKeys.CertFile), Ctl(Of TextBox)(f, "certificateContent").Text)

            ' The hash of the unsigned step-1 file is computed here with HashingValidator before
            ' Button6 signs it. The signed result must show this same hash.
            f.Button7_Click(Nothing, Nothing)
            Dim patchuser = Ctl(Of TextBox)(f, "Patchuser")
            Dim unsigned = patchuser.Text
            Dim unsignedHash = New HashingValidator().GenerateEInvoiceHashing(unsigned).ResultedValue
            f.Button6_Click(Nothing, Nothing)
            Dim signed = patchuser.Text
            Dim tampered = Path.Combine(TestKeys.Folder, "tampered.xml")
            Try
                Assert.EndsWith("-Signed.xml", signed)
                Assert.Equal(unsignedHash, Ctl(Of TextBox)(f, "TextH").Text)
                ' 44 Base64 characters encode a 32-byte digest: ceil(32/3) = 11 groups, and 11 × 4
                ' = 44.
                Assert.Equal(44, unsignedHash.Length)
                ' Tlv reads a one-byte tag, a one-byte length and the value. Tags 1 to 9 must each
                ' appear once, in that order.
                Dim qr = Tlv(Ctl(Of TextBox)(f, "TextQR").Text)
                Assert.Equal(Enumerable.Range(1, 9), qr.Keys)
                Assert.Equal("Sample Trading Company", Text.Encoding.UTF8.GetString(qr(1)))
                Assert.Equal("300075588700003", Text.Encoding.UTF8.GetString(qr(2)))
                Assert.Equal("1108.90", Text.Encoding.UTF8.GetString(qr(4)))
                Assert.Equal("144.90", Text.Encoding.UTF8.GetString(qr(5)))
                Assert.Equal(unsignedHash, Text.Encoding.UTF8.GetString(qr(6)))
                ' Tag 8 must equal, byte for byte, the DER public key that openssl wrote beside
                ' the PEM files.
                Assert.Equal(File.ReadAllBytes(Path.Combine(TestKeys.Folder, "publickey.der")), qr(8))
                Assert.NotNull(f.imgQR.Image)

                ' TextBox1 is the form's output box; each check writes its verdict at the start of
                ' it.
                Dim console = Ctl(Of TextBox)(f, "TextBox1")
                Ctl(Of Button)(f, "Button3").PerformClick()
                Assert.StartsWith("Invoice hash: PASS", console.Text)
                Ctl(Of Button)(f, "Button4").PerformClick()
                Assert.StartsWith("QR code: PASS", console.Text)
                Ctl(Of Button)(f, "Button5").PerformClick()
                Assert.StartsWith("The e-invoice is valid.", console.Text)

                ' The amount text is replaced in a copy. tampered.xml lives in the temporary key
                ' folder, so it is not deleted with the two invoice files.
                File.WriteAllText(tampered, File.ReadAllText(signed).Replace(">1108.90<", ">1.00<"))
                Answer(CType(Member(f, "OpenFileDialog_XML"), FileDialog), tampered)
                Ctl(Of Button)(f, "Button8").PerformClick()
                ' Button8 puts the picked path in Patchuser, which makes the checks read that
                ' file.
                Assert.Equal(tampered, patchuser.Text)
                Ctl(Of Button)(f, "Button3").PerformClick()
                Assert.StartsWith("Invoice hash: FAIL", console.Text)
                Ctl(Of Button)(f, "Button4").PerformClick()
                Assert.StartsWith("QR code: FAIL", console.Text)
                Ctl(Of Button)(f, "Button5").PerformClick()
                Assert.StartsWith("The e-invoice is not valid.", console.Text)
            Finally
                File.Delete(unsigned)
                File.Delete(signed)
            End Try
        End Using
    End Sub
End Class
