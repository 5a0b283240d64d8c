Imports FatooraZatca
Imports SDKNETFrameWorkLib.BLL

Public Class ClsInvoXmlHTests
    ''' <summary>
    ''' Base64 value given to ValidateEInvoice as the previous invoice hash.
    ''' </summary>
    Private Const FirstPih As String = "NWZlY2ViNjZmZmM4NmYzOGQ5NTI3ODZjNmQ2OTZjNzljMmRiYzIzOWRkNGU5MWI0NjcyOWQ3M2EyN2ZiNTdlOQ=="

    ''' <summary>
    ''' Quantity 1, so the unit price equals the taxable amount. The tax is taxable * rate / 100, so
    ''' 100 at 15 gives 15.
    ''' </summary>
    Private Shared Function Line(name As String, symbol As String, taxable As Decimal, rate As Decimal, discount As Decimal) As Cls_Invo_Xml_D
        Dim d As New Cls_Invo_Xml_D With {.ItemName = name, .Quantity = 1, .UnitPrice = taxable, .TaxableAmount = taxable,
            .TaxRate = rate, .TaxAmount = taxable * rate / 100, .PoundDiscount_one = discount}
        d.Vat_Types_Symbol = symbol
        Return d
    End Function

    Private Shared Function Invoice(simplified As Boolean) As Cls_Invo_Xml_H
        ' The totals agree with the four test lines: 100 + 20 + 30 + 10 = 160, less the 5 discount
        ' gives 155, and 155 + 15 tax = 170.00. A payable amount of 170.01 leaves a rounding of
        ' 0.01. The "&" in the seller's name checks escaping.
        Return New Cls_Invo_Xml_H With {.P_InvoiceType_no = simplified, .P_cbcID = "INV-7", .P_IssueDate = "2026-12-15", .P_IssueTime = "10:00:00",
            .P_InvoiceTypeCode = "388", .P_PIHC = "0", .P_cbcUUID = "7", .P_CRN = "4000000004", .P_cbcCompanyID = "300000000000003",
            .P_cbcRegistrationName = "Seller & Sons", .P_cbcPaymentMeansCode = "10", .P_currencyID = "5", .P_cbcTaxAmountcurrencyIDSARN = "15",
            .P_cbcLineExtensionAmountcurrencyIDSAR = "160", .P_cbcTaxExclusiveAmountcurrencyIDSAR = "155", .P_cbcTaxAmountcurrencyIDSAR = "15",
            .P_cbcAllowanceTotalAmountcurrencyIDSAR = "5", .P_cbcPayableAmountcurrencyIDSAR = "170.01"}
    End Function

    ' The ERP path: a standard invoice with S/E/Z/O lines and discounts is built, saved, signed
    ' (hash, QR text and image from the signed file) and passes the full validation.
    <Fact>
    Public Sub StandardInvoice_BuiltSavedAndSigned()
        ' False gives a standard invoice; the simplified test passes True.
        Dim h = Invoice(False)
        Dim doc As New XmlDocument()
        doc.LoadXml(CStr(h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {
            Line("item S", "S", 100, 15, 5), Line("item E", "E", 20, 0, 0), Line("item Z", "Z", 30, 0, 0), Line("item O", "O", 10, 0, 0)})))
        ' The name attribute is "0100000" for standard and "0200000" for simplified.
        Assert.Equal("0100000", doc.SelectSingleNode("//cbc:InvoiceTypeCode/@name", Ns(doc)).Value)
        ' One TaxSubtotal per category, in line order. Only E, Z and O carry an exemption reason
        ' code, so there are three codes.
        Assert.Equal({"S", "E", "Z", "O"}, Texts(doc, "//cac:TaxSubtotal/cac:TaxCategory/cbc:ID"))
        Assert.Equal({"VATEX-SA-29-7", "VATEX-SA-35", "VATEX-SA-OOS"}, Texts(doc, "//cac:TaxSubtotal//cbc:TaxExemptionReasonCode"))
        ' The S line's discount of 5 appears once as a document allowance and once as an allowance
        ' on that line's price.
        Assert.Equal({"5.00"}, Texts(doc, "/i:Invoice/cac:AllowanceCharge/cbc:Amount"))
        Assert.Equal({"5.00"}, Texts(doc, "//cac:Price/cac:AllowanceCharge/cbc:Amount"))
        Assert.Equal({"170.00"}, Texts(doc, "//cbc:TaxInclusiveAmount"))
        Assert.Equal({"0.01"}, Texts(doc, "//cbc:PayableRoundingAmount"))
        Assert.Equal({"Seller & Sons"}, Texts(doc, "//cac:AccountingSupplierParty//cbc:RegistrationName"))
        ' Standard invoices get exactly one Delivery; the simplified test expects none.
        Assert.Equal(1, doc.SelectNodes("//cac:Delivery", Ns(doc)).Count)
        Assert.Equal(1, doc.SelectNodes("/i:Invoice/ext:UBLExtensions", Ns(doc)).Count)

        Dim folder = Path.Combine(TestKeys.Folder, "standard")
        ' Xml_Save and Xml_Save_r each return the path they wrote. The signed copy goes into the
        ' sign subfolder.
        Dim saved = h.Xml_Save("INV-7", folder)
        Assert.True(File.Exists(saved))
        Assert.True(File.Exists(h.Xml_Save_r("INV-7", folder)))
        Assert.True(h.Signing_E_Invoice("INV-7", folder, Path.Combine(folder, "sign"), TestKeys.Body(TestKeys.CertFile), TestKeys.Body(TestKeys.KeyFile)))
        ' P_HASH must equal both the hash the SDK computes from the saved unsigned file and the
        ' hash Get_Hash reads from the signed file.
        Assert.Equal(New HashingValidator().GenerateEInvoiceHashing(saved).ResultedValue, h.P_HASH)
        Assert.Equal(h.Get_Hash(h.Inv_XML_Sign_Path), h.P_HASH)
        Assert.Equal(h.Get_TxtQRCode(h.Inv_XML_Sign_Path), h.P_TextQR)
        ' Field 4 of the decoded QR text must be the tax-inclusive total, 170.00.
        Assert.Equal("170.00", Text.Encoding.UTF8.GetString(Tlv(h.P_TextQR)(4)))
        Assert.NotNull(h.P_imgQR)
        Dim verdict = New EInvoiceValidator().ValidateEInvoice(h.Inv_XML_Sign_Path, TestKeys.Body(TestKeys.CertFile), FirstPih)
        Assert.True(verdict.IsValid, verdict.ErrorMessage)
    End Sub

    ' A simplified invoice has an empty buyer party and no delivery.
    <Fact>
    Public Sub SimplifiedInvoice_HasEmptyBuyerAndNoDelivery()
        Dim doc As New XmlDocument()
        doc.LoadXml(CStr(Invoice(True).Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item S", "S", 100, 15, 0)})))
        Assert.Equal("0200000", doc.SelectSingleNode("//cbc:InvoiceTypeCode/@name", Ns(doc)).Value)
        ' The buyer's Party element exists but has no children.
        Assert.Equal(0, doc.SelectSingleNode("//cac:AccountingCustomerParty/cac:Party", Ns(doc)).ChildNodes.Count)
        Assert.Equal(0, doc.SelectNodes("//cac:Delivery", Ns(doc)).Count)
    End Sub

    ' Signing that produces nothing (a key that is not the certificate's) is a failure.
    <Fact>
    Public Sub Signing_WithAForeignKey_ReturnsFalse()
        Dim folder = Path.Combine(TestKeys.Folder, "foreign")
        Directory.CreateDirectory(folder)
        ' A fresh secp256k1 key that does not match the certificate.
        TestKeys.OpenSsl(folder, "ecparam -name secp256k1 -genkey -noout -out other.pem")
        Dim h = Invoice(True)
        h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item S", "S", 100, 15, 0)})
        h.Xml_Save("INV-8", folder)
        Assert.False(h.Signing_E_Invoice("INV-8", folder, folder, TestKeys.Body(TestKeys.CertFile), TestKeys.Body(Path.Combine(folder, "other.pem"))))
        ' After a failed signing, no signed path is set.
        Assert.Null(h.Inv_XML_Sign_Path)
    End Sub

    ' One builder, two invoices: the second holds only its own line, its tax amount and one signature
    ' method; the empty discount is none; a bad amount is an error, not the last document.
    <Fact>
    Public Sub ReusedBuilder_BuildsOnlyTheNewInvoice_AndABadAmountThrows()
        Dim h = Invoice(True)
        ' With P_currencyID cleared, the document is then expected to have no root
        ' AllowanceCharge.
        h.P_currencyID = ""
        ' This first build is discarded. The second build on the same object must not carry item A
        ' or its totals.
        h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item A", "Z", 100, 0, 0)})
        Dim doc As New XmlDocument()
        doc.LoadXml(CStr(h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item B", "Z", 100, 0, 0)})))
        Assert.Equal({"item B"}, Texts(doc, "//cac:InvoiceLine/cac:Item/cbc:Name"))
        ' Exactly two TaxTotal amounts at the root, the count of a single build. Content left from
        ' the earlier build would add more.
        Assert.Equal(2, doc.SelectNodes("/i:Invoice/cac:TaxTotal/cbc:TaxAmount", Ns(doc)).Count)
        Assert.Equal(1, doc.SelectNodes("//cbc:SignatureMethod", Ns(doc)).Count)
        Assert.Equal(0, doc.SelectNodes("/i:Invoice/cac:AllowanceCharge", Ns(doc)).Count)
        ' A non-numeric amount makes the next build throw, and XML02 then holds Nothing rather
        ' than the previous document.
        h.P_cbcTaxExclusiveAmountcurrencyIDSAR = "n/a"
        Assert.ThrowsAny(Of Exception)(Function() h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item C", "Z", 100, 0, 0)}))
        Assert.Null(h.XML02)
    End Sub

    ' Saved and signed through the dialogs (blank paths): the signer reads the file the first dialog saved.
    <Fact>
    Public Sub SavedAndSignedThroughTheDialogs_SignsTheSavedFile()
        Dim h = Invoice(True)
        h.Create_XmlString(New List(Of Cls_Invo_Xml_D) From {Line("item S", "S", 100, 15, 0)})
        Dim folder = Path.Combine(TestKeys.Folder, "dialogs")
        Directory.CreateDirectory(folder)
        ' With blank paths, the save and the signed output are chosen through dialogs, answered
        ' here with INV-9.xml and signed.xml in the same folder.
        SaveThrough(Sub() h.Xml_Save("INV-9", ""), Path.Combine(folder, "INV-9.xml"))
        Dim signed As Boolean
        SaveThrough(Sub() signed = h.Signing_E_Invoice("INV-9", "", "", TestKeys.Body(TestKeys.CertFile), TestKeys.Body(TestKeys.KeyFile)), Path.Combine(folder, "signed.xml"))
        Assert.True(signed)
        ' The hash matches the file the first dialog saved, so the signer read that file.
        Assert.Equal(New HashingValidator().GenerateEInvoiceHashing(Path.Combine(folder, "INV-9.xml")).ResultedValue, h.P_HASH)
    End Sub

    ' The amounts' rounding rule and the PIH seed's hash.
    <Fact>
    Public Sub Rounding_IsHalfAwayFromZero_AndComputeHashIsLowerHexSha256()
        Dim h = Invoice(True)
        ' 2.345 becomes 2.35 and -2.345 becomes -2.35. Decimal.Round's default to-even rule would
        ' give 2.34 and -2.34 instead.
        Assert.Equal(2.35D, h.RoundToTwoDecimalPlaces(2.345D, 2))
        Assert.Equal(-2.35D, h.RoundToTwoDecimalPlaces(-2.345D, 2))
        ' A lowercase hex SHA-256 string: 64 characters.
        Assert.Equal("5feceb66ffc86f38d952786c6d696c79c2dbc239dd4e91b46729d73a27fb57e9", Cls_Invo_Xml_H.ComputeHash("0"))
    End Sub

    ' The shipped settings files: both readers give the same non-empty fragment for every key
    ' ("N= fragment"), key 1 is not taken from "10=", and the header block is well formed.
    <Fact>
    Public Sub SettingsFiles_EveryKeyReadsTheSameInBothReaders()
        Using f As New invoiceXML()
            ' Each key from 1 to 222 must give a non-empty fragment. Only keys up to 216 are
            ' compared with the form's reader, so keys 217 to 222 only need to be non-empty.
            For key = 1 To 222
                Dim fragment = Cls_Invo_Xml_H.GetSettingItem("InvoiceConfig/InvoiceConfig.ini", key.ToString()).Trim()
                Assert.NotEqual("", fragment)
                If key <= 216 Then Assert.Equal(fragment, f.GetSettingItem("InvoiceConfig/InvoiceConfig.ini", key.ToString()).Trim())
            Next
        End Using
        ' Key 1 must give the XML declaration. A reader that matched the prefix "1" could return
        ' the "10=" fragment instead.
        Assert.Equal("<?xml version=""1.0"" encoding=""UTF-8""?>", Cls_Invo_Xml_H.GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "1").Trim())
        Dim header As New XmlDocument()
        ' The header fragment uses the ext and cbc prefixes, so it is wrapped in a root element
        ' that binds them. The namespace values only need to bind the prefixes.
        header.LoadXml("<r xmlns:ext=""urn:e"" xmlns:cbc=""urn:c"">" & Invoice(True).Get_HeaderXml() & "</r>")
        Assert.Equal("UBLExtensions", header.DocumentElement.FirstChild.LocalName)
    End Sub
End Class
