Imports System.Drawing
Imports System.Reflection
Imports FatooraZatca

''' <summary>The phase-1 QR tab, the bottom-bar tools and invoiceXML's remaining controls, through the forms' handlers.</summary>
Public Class QrToolsTests
    ''' <summary>A user's click on a control, shown or not.</summary>
    Private Shared Sub Click(c As Control)
        ' OnClick is protected, so it is reached through reflection. Unlike PerformClick, it still
        ' raises Click on a button whose form was never shown.
        c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Form1 is never shown here. btGenerarQR builds the Base64 TLV text in txtTextoLibre from the
    ''' five boxes and draws the QR image.
    ''' </summary>
    <Fact>
    Public Sub QrTab_WritesTheTlv_AndDesReadsItBack()
        Using f As New Form1
            Ctl(Of TextBox)(f, "Seller1").Text = "مؤسسة الاختبار للتجارة"
            Ctl(Of TextBox)(f, "TaxNumber1").Text = "300254235458456"
            Ctl(Of TextBox)(f, "InvoiceDate1").Text = "2024-03-07T15:04:05Z"
            Ctl(Of TextBox)(f, "InvoiceTotalAmount1").Text = "1150.00"
            Ctl(Of TextBox)(f, "InvoiceTaxAmount1").Text = "150.00"
            Click(Ctl(Of Button)(f, "btGenerarQR"))

            Dim fields = Tlv(Ctl(Of TextBox)(f, "txtTextoLibre").Text)
            Dim utf8 = System.Text.Encoding.UTF8
            ' Tags must be exactly 1 to 5, in order. The Arabic seller name checks that each
            ' length counts UTF-8 bytes: a character count would cut the value short when Tlv
            ' reads it.
            Assert.Equal({1, 2, 3, 4, 5}, fields.Keys.ToArray())
            Assert.Equal("مؤسسة الاختبار للتجارة", utf8.GetString(fields(1)))
            Assert.Equal("300254235458456", utf8.GetString(fields(2)))
            Assert.Equal("2024-03-07T15:04:05Z", utf8.GetString(fields(3)))
            Assert.Equal("1150.00", utf8.GetString(fields(4)))
            Assert.Equal("150.00", utf8.GetString(fields(5)))
            Assert.NotNull(f.imgQR.Image)

            Dim hex = Ctl(Of TextBox)(f, "Texthex").Text
            Dim str = Ctl(Of TextBox)(f, "TextSTR").Text
            ' Both outputs are cleared, so Butenc must rebuild them from txtTextoLibre and
            ' reproduce what btGenerarQR showed.
            Ctl(Of TextBox)(f, "Texthex").Text = ""
            Ctl(Of TextBox)(f, "TextSTR").Text = ""
            Click(Ctl(Of Button)(f, "Butenc"))
            Assert.Equal(hex, Ctl(Of TextBox)(f, "Texthex").Text)
            Assert.Equal(str, Ctl(Of TextBox)(f, "TextSTR").Text)
            ' Text that is not Base64 is answered in the bottom box instead of ending the program.
            Ctl(Of TextBox)(f, "txtTextoLibre").Text = "abc!"
            Click(Ctl(Of Button)(f, "Butenc"))
            Assert.StartsWith("Error !!  66666= ", Ctl(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Button21 decodes the Base64 in TextBox1 in place. Button22 replaces the text with its
    ''' lowercase hex SHA-256; for abc this is the standard test value below.
    ''' </summary>
    <Fact>
    Public Sub BottomBar_DecodesBase64_AndHashesWithSha256()
        Using f As New Form1
            Dim console = Ctl(Of TextBox)(f, "TextBox1")
            console.Text = "YWJj"
            Click(Ctl(Of Button)(f, "Button21"))
            Assert.Equal("abc", console.Text)
            Click(Ctl(Of Button)(f, "Button22"))
            Assert.Equal("ba7816bf8f01cfea414140de5dae2223b00361a396177a9cb410ff61f20015ad", console.Text)
            console.Text = "YWJj"
            ' The status-bar label is a second way to reach the same Base64 decode.
            CType(Member(f, "ToolStripStatusLabel1"), ToolStripItem).PerformClick()
            Assert.Equal("abc", console.Text)
            console.Text = "abc!"
            Click(Ctl(Of Button)(f, "Button21"))
            ' ! is not a Base64 character, so the decode fails and the message lands in the same
            ' box.
            Assert.StartsWith("Error !!  66666= ", console.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Forms that were already open are subtracted, so only an invoiceXML opened by Form1's Button6
    ''' counts, and it must be exactly one.
    ''' </summary>
    <Fact>
    Public Sub XmlFatoora_OpensInvoiceXml()
        Using f As New Form1
            Dim before = Application.OpenForms.OfType(Of invoiceXML)().ToList()
            Click(Ctl(Of Button)(f, "Button6"))
            Dim opened = Application.OpenForms.OfType(Of invoiceXML)().Except(before).ToList()
            Assert.Single(opened)
            opened(0).Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceXml_TitleFollowsTheInvoiceType_OnLoad()
        ' P_InvoiceTypeCode is set before Show because the title is chosen while the form loads. 1
        ' gives 0100000 and 0 gives 0200000, and each title must lack the other code.
        For Each typeCode In {1, 0}
            Using x As New invoiceXML With {.P_InvoiceTypeCode = typeCode}
                x.Show()
                Assert.Contains(If(typeCode = 1, "0100000", "0200000"), x.Text)
                Assert.DoesNotContain(If(typeCode = 1, "0200000", "0100000"), x.Text)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The order 381, 383, 388 tests both directions: the boxes open for the first two and close
    ''' again for 388.
    ''' </summary>
    <Fact>
    Public Sub InvoiceXml_ReferenceAndNote_OpenFor381And383Only()
        Using x As New invoiceXML
            Dim reference = Ctl(Of TextBox)(x, "Referencetotheinvoice")
            Dim note = Ctl(Of TextBox)(x, "InstructionNote")
            For Each code In {"381", "383", "388"}
                x.InvoiceTypeCodeCOM.SelectedItem = code
                Assert.Equal(code <> "388", reference.Enabled)
                Assert.Equal(code <> "388", note.Enabled)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Each QR is saved through its form's Save dialog into a fresh temporary folder, then
    ''' reloaded. The reloaded picture must have the size of the image that was shown.
    ''' </summary>
    <Fact>
    Public Sub SavingTheQr_WritesAReadablePicture()
        Dim dir = Path.Combine(Path.GetTempPath(), "fz-qr-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            Dim sizes As New Dictionary(Of String, Size)
            Using f As New Form1
                ' The image size is noted before saving, so it can be compared with the file
                ' later.
                Click(Ctl(Of Button)(f, "btGenerarQR"))
                sizes.Add("form1.png", f.imgQR.Image.Size)
                SaveThrough(Sub() Click(Ctl(Of Button)(f, "Butsaveqr")), Path.Combine(dir, "form1.png"))
            End Using
            Using x As New invoiceXML
                ' invoiceXML's QR is set straight from generateQRImage, without building or
                ' signing an invoice.
                x.imgQR.Image = x.generateQRImage("invoice QR")
                sizes.Add("invoicexml.png", x.imgQR.Image.Size)
                SaveThrough(Sub() Click(Ctl(Of Button)(x, "Butsaveqr")), Path.Combine(dir, "invoicexml.png"))
            End Using
            For Each saved In sizes
                Using picture As New Bitmap(Path.Combine(dir, saved.Key))
                    Assert.Equal(saved.Value, picture.Size)
                End Using
            Next
        Finally
            ' The folder is deleted recursively even when an assertion fails.
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class
