' Builds an e-invoice as XML text, saves it, signs it, derives its hash and QR code, and passes it
' on for submission. Cls_Invo_Xml_H assembles the document from two sources: opening and closing
' tag fragments read from InvoiceConfig/InvoiceConfig.ini and HeaderConfig.ini, and values the
' caller puts in the P_ fields plus a list of Cls_Invo_Xml_D lines. The calls run in order:
' Create_XmlString fills XML02, Xml_Save writes it and records Inv_XML_Path, Signing_E_Invoice
' signs that file and sets P_HASH, P_TextQR and P_imgQR, and Reporting_API_V2 sends a saved file
' through Form1. Every call overwrites the shared fragment fields, so one instance holds only one
' document at a time.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports Component_Managment.Class_Management
Imports DevExpress.XtraEditors
Imports FatooraZatca.Cls_Invo_Xml_H
Imports Newtonsoft.Json
Imports SDKNETFrameWorkLib
Imports SDKNETFrameWorkLib.BLL
Imports SDKNETFrameWorkLib.Entities
Imports System.Text.Encoding
Imports QRCoder


Public Class Cls_Invo_Xml_H
    ''' <summary>
    ''' Kept for callers to set. Nothing in this class reads or writes it.
    ''' </summary>
    Public Property Buyer As DataTable
    Public Property Inv_XML_Path As String
    Public Property Inv_XML_Sign_Path As String
    ''' <summary>
    ''' HASH, QR and Signing come from SDKNETFrameWorkLib. Each one works on a file path, not on the
    ''' in-memory XML02, so a document must be on disk before it can be hashed, given a QR code or
    ''' signed.
    ''' </summary>
    Public HASH As New HashingValidator
    Public QR As New QRValidator
    Public Signing As New EInvoiceSigningLogic
    Public PrivateKey As String
    Public CertificateContent As String
    Public Patchuser As String
    Public P_SignDocument As String
    Public P_HASH As String
    Public P_TextQR As String
    Public P_imgQR As Bitmap
    Public XML02 As String
    ''' <summary>
    ''' Each initializer that calls GetSettingItem opens and scans the ini file again while the
    ''' object is being built. A missing key returns Nothing, and the .Trim on it then throws, so
    ''' every key read this way must be in the file for the constructor to succeed.
    ''' </summary>
    Dim version As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "1").Trim
    Dim Invoice As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "2").Trim
    ''' <summary>
    ''' The profile element is a literal here, not a setting, and it is written unchanged into every
    ''' document.
    ''' </summary>
    Dim ProfileID As String = "<cbc:ProfileID>reporting:1.0</cbc:ProfileID>"
    Public cbcID As String = ""
    Public sGUID As String = ""
    Public UUID As String = ""
    ''' <summary>
    ''' IssueDate and IssueTime get a value from the clock when the object is built.
    ''' Create_XmlString then rebuilds both from P_IssueDate and P_IssueTime, so these starting
    ''' values never reach the output.
    ''' </summary>
    Public IssueDate As String = " <cbc:IssueDate>" & Now.ToString("yyyy-MM-dd") & "</cbc:IssueDate>"
    Public IssueTime As String = " <cbc:IssueTime>" & Now.ToString("HH:mm:ss") & "</cbc:IssueTime>"
    Public InvoiceTypeCode As String = ""
    Dim DocumentCurrencyCode As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "4").Trim
    Dim TaxCurrencyCode As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "5").Trim
    Dim BillingReference As String = "<cac:BillingReference>"
    Dim InvoiceDocumentReference As String = "<cac:InvoiceDocumentReference>"
    Public idanddata As String = ""
    Dim InvoiceDocumentReferenceCLOSED As String = "</cac:InvoiceDocumentReference>"
    Dim BillingReferenceCLOSED As String = "</cac:BillingReference>"
    Dim AdditionalDocumentReference As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "6").Trim
    Dim cbcID2 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "7").Trim
    ''' <summary>
    ''' Starts as setting 8, but Create_XmlString replaces it with a UUID element built from
    ''' P_cbcUUID on every call.
    ''' </summary>
    Dim cbcUUID As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "8").Trim
    Public P_cbcUUID As String = ""
    Dim AdditionalDocumentReferenceDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "9").Trim
    Public PIHC As String = ""
    Dim base64Encoded As String = ""
    Dim AdditionalDocumentReferenceStart As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "10").Trim
    Dim PIH As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "11").Trim
    Dim cacAttachmentSTART As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "12").Trim
    ''' <summary>
    ''' Filled by Create_XmlString with the base64 form of the hashed P_PIHC, wrapped in settings 13
    ''' and 14.
    ''' </summary>
    Dim cbcEmbeddedDocumentBinaryObjectmimeCodetextplain As String = ""

    Dim cacAttachmentDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "15").Trim
    Dim AdditionalDocumentReferenceDONE2 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "16").Trim
    Dim cacAdditionalDocumentReferenceQRSTART As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "17").Trim
    Dim _QR As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "18").Trim
    Dim cacAttachment As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "19").Trim
    Public cbcEmbeddedDocumentBinaryObject As String = ""
    Dim cacAttachmentEND As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "22").Trim
    Dim cacAdditionalDocumentReferenceEND As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "23").Trim
    Dim cacSignature As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "24").Trim
    Dim cbcID_cacSignature As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "25").Trim
    Dim cbcSignatureMethod As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "26").Trim
    Dim cacSignatureDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "27").Trim
    Dim cacAccountingSupplierParty As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "28").Trim
    Dim cacParty As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "29").Trim
    Dim cacPartyIdentification As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "30").Trim
    Public CRN As String = ""
    Dim cacPartyIdentificationDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "33").Trim
    Dim cacPostalAddress As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "34").Trim
    Public cbcStreetName As String = ""
    Public cbcBuildingNumber As String = ""
    Public cbcPlotIdentification As String = ""
    Public cbcCitySubdivisionName As String = ""
    Public cbcCityName As String = ""
    Public cbcPostalZone As String = ""
    ''' <summary>
    ''' The literal "test" between the setting fragments is only the starting value.
    ''' Create_XmlString rebuilds this field from P_cbcCountrySubentity on every call.
    ''' </summary>
    Public cbcCountrySubentity As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "47").Trim & "test" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "48").Trim
    Dim cacCountry As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "49").Trim
    ''' <summary>
    ''' The country code "SA" is fixed in code for the seller address and is not taken from any P_
    ''' field.
    ''' </summary>
    Dim cbcIdentificationCode As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "50").Trim & "SA" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "51").Trim
    Dim cacCountryDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "52").Trim
    Dim cacPostalAddressDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "53").Trim
    Dim cacPartyTaxScheme As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "54").Trim
    Public cbcCompanyID As String = ""
    Dim cacTaxScheme As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "57").Trim
    Dim cbcIDVAT As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "58").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "59").Trim
    Dim cacTaxSchemeDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "60").Trim
    Dim cacPartyTaxSchemedonw As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "61").Trim
    Dim cacPartyLegalEntity As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "62").Trim
    Public cbcRegistrationName As String = ""
    Dim cacPartyLegalEntityDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "65").Trim
    Dim cacPartyDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "66").Trim
    Dim cacAccountingSupplierPartyDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "67").Trim
    Dim cacAccountingCustomerParty As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "68").Trim
    Dim cacPartyNEWSTART As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "69").Trim
    Dim cacPartyIdentificationNEWSTART As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "70").Trim
    ''' <summary>
    ''' The customer fields from here to cbcRegistrationNameDONE hold literal starting values.
    ''' Create_XmlString replaces them only when P_InvoiceType_no is False. When it is True the
    ''' customer party is written as an empty cac:Party, so these values are not used.
    ''' </summary>
    Public schemeID As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "71").Trim & "2345" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "72").Trim
    Dim cacPartyIdentificationNEWSTARTSC As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "73").Trim
    Dim cacPostalAddressNEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "74").Trim
    Public cbcStreetNameNEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "75").Trim & "baaoun" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "76").Trim
    Public cbcAdditionalStreetName As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "77").Trim & "sdsd" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "78").Trim
    Public cbcBuildingNumbernew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "79").Trim & "3353" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "80").Trim
    Public cbcPlotIdentificationnew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "81").Trim & "3434" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "82").Trim
    Public cbcCitySubdivisionNamenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "83").Trim & "fgff" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "84").Trim
    Public cbcCityNamenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "85").Trim & "Dhurma" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "86").Trim
    Public cbcPostalZonenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "87").Trim & "34534" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "88").Trim
    Public cbcCountrySubentityulhk As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "89").Trim & "ulhk" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "90").Trim
    Dim cacCountrynew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "91").Trim
    ''' <summary>
    ''' The customer country code is fixed to "SA" just as the seller's is.
    ''' </summary>
    Dim cbcIdentificationCodenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "92").Trim & "SA" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "93").Trim
    Dim cacCountrydonetow As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "94").Trim
    Dim cacPostalAddressdonetow As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "95").Trim
    Dim cacPartyTaxSchemenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "96").Trim
    Dim cacTaxSchemenew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "97").Trim
    Dim cbcIDnew As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "98").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "99").Trim
    Dim cacTaxSchemedoneNEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "100").Trim
    Dim cacPartyTaxSchemeDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "101").Trim
    Dim cacPartyLegalEntityDONENEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "102").Trim
    Public cbcRegistrationNameDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "103").Trim & "sdsa" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "104").Trim
    Dim cacPartyLegalEntityDONEMEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "105").Trim
    Dim cacPartyNEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "106").Trim
    Dim cacAccountingCustomerPartyNEW As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "107").Trim

    Dim cacDelivery As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "108").Trim
    ''' <summary>
    ''' Both delivery dates use today's date at construction. Create_XmlString recomputes or blanks
    ''' them on every call, depending on P_InvoiceType_no.
    ''' </summary>
    Dim ActualDeliveryDate As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "109").Trim & Now.Date.ToString("yyyy-MM-dd").Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "110").Trim
    Dim LatestDeliveryDate As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "111").Trim & Now.Date.ToString("yyyy-MM-dd").Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "112").Trim
    Dim cacDeliveryDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "113").Trim
    Dim cacPaymentMeans As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "114").Trim
    Public cbcPaymentMeansCode As String = ""
    Public InstructionNoteRE As String = ""

    Dim cacPaymentMeansDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "117").Trim
    Dim cacAllowanceCharge As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "118").Trim
    ''' <summary>
    ''' The document-level discount block always has ID 1, charge indicator false and reason
    ''' "discount". Only its amount, tax category and percent come from P_ fields.
    ''' </summary>
    Dim cbcIDnewID As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "119").Trim & "1" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "120").Trim
    Dim cbcChargeIndicator As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "121").Trim & "false" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "122").Trim
    Dim cbcAllowanceChargeReason As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "123").Trim & "discount" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "124").Trim
    Public currencyID As String = ""
    Dim TaxCategory As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "127").Trim
    Dim schemeAgencyID As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "128").Trim & "S" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "129").Trim
    ''' <summary>
    ''' Holds the bare "15" until a positive P_currencyID makes Create_XmlString wrap P_cbcPercent
    ''' in settings 130 and 131. The field is read only inside that branch.
    ''' </summary>
    Public cbcPercent As String = "15"
    Dim cacTaxSchemeNEWS As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "132").Trim
    Dim cbcIDschemeAgencyID As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "133").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "134").Trim
    Dim cacTaxSchemeSD As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "135").Trim
    Dim cacTaxCategory As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "136").Trim
    Dim cacAllowanceChargeDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "137").Trim
    Dim cacTaxTotal As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "138").Trim
    ''' <summary>
    ''' Set by Get_TaxSubtotal for each VAT group it writes. It stays empty for every group after
    ''' the first one that writes the cac:TaxTotal amount.
    ''' </summary>
    Public cbcTaxAmountcurrencyIDSAR As String = ""
    Dim cacTaxSubtotal As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "141").Trim
    Public totanddes As Double = 0
    Public TaxableAmountcurrencyIDSAR As String = ""
    Public TaxAmountcurrencyIDSAR As String = ""
    Dim cacTaxCategoryS As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "146").Trim
    ''' <summary>
    ''' This field and cbcPercentS are rebuilt on every Get_TaxSubtotal call from the first line of
    ''' the group passed in.
    ''' </summary>
    Public cbcIDschemeAgencyID6schemeIDUNECE5305 As String = ""
    Public cbcPercentS As String = ""
    Dim cacTaxSchemeS As String = ""
    Dim cbcIDschemeAgencyID6schemeIDUNECE5153 As String = ""
    Dim cacTaxSchemeSS As String = ""
    Dim cacTaxCategorySS As String = ""
    Dim cacTaxSubtotalS As String = ""
    Dim cacTaxTotalS As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "157").Trim
    Dim cacTaxTotalN As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "158").Trim
    Public cbcTaxAmountcurrencyIDSARN As String = ""
    Dim cacTaxTotalD As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "161").Trim
    Dim cacLegalMonetaryTotal As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "162").Trim
    Public cbcLineExtensionAmountcurrencyIDSAR As String = ""
    Public cbcTaxExclusiveAmountcurrencyIDSAR As String = ""
    Public cbcTaxInclusiveAmountcurrencyIDSAR As String = ""
    Public cbcAllowanceTotalAmountcurrencyIDSAR As String = ""
    Dim cbcPrepaidAmountcurrencyIDSAR As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "171").Trim & "0.00" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "172").Trim
    ''' <summary>
    ''' Only the starting text. Create_XmlString replaces it with P_cbcPayableAmountcurrencyIDSAR
    ''' wrapped in settings 173 and 174.
    ''' </summary>
    Public cbcPayableAmountcurrencyIDSAR As String = "إجمالي الفاتورة"
    Dim cacLegalMonetaryTotalDONE As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "175").Trim
    Public counter As Integer
    ''' <summary>
    ''' Holds the cac:InvoiceLine blocks of the current call, one after another. Create_XmlString
    ''' clears it first and writes it last, before the closing fragment.
    ''' </summary>
    Public fatora_line As String = ""
    Private v_Cls_Invo_Xml_D As New List(Of Cls_Invo_Xml_D)

    ''' <summary>
    ''' Fragment fields for the line currently being built. The loop in Create_XmlString overwrites
    ''' them for each line, so after a call they hold only the last non-blank line.
    ''' </summary>
    Dim cacInvoiceLine As String
    Dim cbcIDNEWN As String
    Dim cbcInvoicedQuantityunitCodePCE As String
    Dim cbcLineExtensionAmountcurrencyIDSARNEW As String
    Dim cacTaxTotalNEW As String
    Dim cbcTaxAmountcurrencyIDSARNEW As String
    Dim cbcRoundingAmountcurrencyIDSAR As String
    Dim cacTaxTotalNEWD As String
    Dim cacItem As String
    Dim cbcName As String
    Dim cacClassifiedTaxCategory As String
    Dim cbcIDnews As String
    Dim cbcPercentnew As String
    Dim cacTaxSchemenewss As String
    Dim cbcIDnewtag As String
    Dim cacTaxSchemenewtag As String
    Dim cacClassifiedTaxCategorynew As String
    Dim cacItemnew As String
    Dim cacPrice As String
    Dim cbcPriceAmountcurrencyIDSAR As String
    Dim cacAllowanceChargenew As String
    Dim cbcChargeIndicatornew As String
    Dim cbcAllowanceChargeReaso As String
    Dim cbAmountcurrencyIDSAR As String
    Dim cacAllowanceChargenews As String
    Dim cacPricenew As String
    Dim cacInvoiceLinenew As String
    ''' <summary>
    ''' Set by Get_TaxSubtotal for the E, Z and O groups and cleared for S. They are public, so
    ''' after Create_XmlString they show the last group that was written.
    ''' </summary>
    Public cbcTaxExemptionReasonCode As String = ""
    Public cbcTaxExemptionReason As String = ""
    Public PRISV As Double
    ''' <summary>
    ''' Rounds to Rate decimal places, with midpoints rounded away from zero. For example 2.345
    ''' becomes 2.35, where Math.Round's default even rounding would give 2.34. The line amounts use
    ''' this; the subtotals in Get_TaxSubtotal use the default.
    ''' </summary>
    Public Function RoundToTwoDecimalPlaces(ByVal number As Decimal, ByVal Rate As Integer) As Decimal
        Return Math.Round(number, Rate, MidpointRounding.AwayFromZero)
    End Function
    ''' <summary>
    ''' Passes the value to SecurityElement.Escape, which replaces &lt;, &gt;, &amp;, " and ' with
    ''' XML entities. Nothing stays Nothing, and concatenating Nothing with &amp; in VB gives an
    ''' empty string, so a missing value becomes an empty element.
    ''' </summary>
    Private Shared Function EscapeXmlText(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return System.Security.SecurityElement.Escape(value)
    End Function
    ''' <summary>
    ''' Joins keys 1 to 66 of HeaderConfig.ini in order, with a newline between each. Every key is
    ''' read by a separate call that reopens the file, and a missing key makes .Trim throw
    ''' NullReferenceException.
    ''' </summary>
    Public Function Get_HeaderXml() As String
        ' Each setting value is trimmed before joining, so spaces in the file around a fragment do
        ' not reach the output.
        Return GetSettingItem("InvoiceConfig/HeaderConfig.ini", "1").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "2").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "3").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "4").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "5").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "6").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "7").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "8").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "9").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "10").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "11").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "12").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "13").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "14").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "15").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "16").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "17").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "18").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "19").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "20").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "21").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "22").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "23").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "24").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "25").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "26").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "27").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "28").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "29").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "30").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "31").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "32").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "33").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "34").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "35").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "36").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "37").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "38").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "39").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "40").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "41").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "42").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "43").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "44").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "45").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "46").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "47").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "48").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "49").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "50").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "51").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "52").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "53").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "54").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "55").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "56").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "57").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "58").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "59").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "60").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "61").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "62").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "63").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "64").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "65").Trim & vbNewLine _
           & GetSettingItem("InvoiceConfig/HeaderConfig.ini", "66").Trim
    End Function

    ''' <summary>
    ''' The P_ fields are the caller's inputs. Set them before calling Create_XmlString, which wraps
    ''' each one in its tag fragments. Most text inputs go through EscapeXmlText. The numeric, code
    ''' and base64 inputs are written as given.
    ''' </summary>
    Public P_cbcID As String = ""
    ''' <summary>
    ''' Create_XmlString puts P_IssueDate and P_IssueTime inside cbc tags itself and adds Z to the
    ''' time. Callers should therefore pass bare values such as yyyy-MM-dd and HH:mm:ss.
    ''' </summary>
    Public P_IssueDate As String = " <cbc:IssueDate>" & Now.ToString("yyyy-MM-dd") & "</cbc:IssueDate>"
    Public P_IssueTime As String = " <cbc:IssueTime>" & Now.ToString("HH:mm:ss") & "</cbc:IssueTime>"
    Public P_InvoiceTypeCode As String = ""
    ''' <summary>
    ''' One switch with several effects in Create_XmlString. When True, the InvoiceTypeCode fragment
    ''' gets "0200000", the customer party is written as an empty cac:Party and the delivery block
    ''' is left out. When False, it gets "0100000" and the full customer and delivery blocks.
    ''' </summary>
    Public P_InvoiceType_no As Boolean = False
    Public P_idanddata As String = ""
    Public P_PIHC As String = ""
    Public P_cbcEmbeddedDocumentBinaryObject As String = ""
    Public P_CRN As String = ""
    Public P_cbcStreetName As String = ""
    Public P_cbcBuildingNumber As String = ""
    Public P_cbcPlotIdentification As String = ""
    Public P_cbcCitySubdivisionName As String = ""
    Public P_cbcCityName As String = ""
    Public P_cbcPostalZone As String = ""
    Public P_cbcCountrySubentity As String = ""
    Public P_cbcCompanyID As String = ""
    Public P_cbcRegistrationName As String = ""
    Public P_schemeID As String = ""
    Public P_cbcStreetNameNEW As String = ""
    Public P_cbcAdditionalStreetName As String = ""
    Public P_cbcBuildingNumbernew As String = ""
    Public P_cbcPlotIdentificationnew As String = ""
    Public P_cbcCitySubdivisionNamenew As String = ""
    Public P_cbcCityNamenew As String = ""
    Public P_cbcPostalZonenew As String = ""
    Public P_cbcCountrySubentityulhk As String = ""
    Public P_cbcRegistrationNameDONE As String = ""
    Public P_cbcPaymentMeansCode As String = ""
    Public P_InstructionNoteRE As String = ""
    ''' <summary>
    ''' Despite its name, this is the document-level discount amount. An empty string or any value
    ''' not above zero leaves the cac:AllowanceCharge block out.
    ''' </summary>
    Public P_currencyID As String = ""
    ''' <summary>
    ''' P_schemeAgencyID and P_cbcPercent are used only in the discount block, as its tax category
    ''' symbol and its percent.
    ''' </summary>
    Public P_schemeAgencyID As String = "S"
    Public P_cbcPercent As String = "15"
    Public P_cbcTaxAmountcurrencyIDSAR As String = ""
    Public P_cbcTaxAmountcurrencyIDSARN As String = ""
    ''' <summary>
    ''' P_totanddes and P_Tax_Type are not read by any method shown in this class.
    ''' </summary>
    Public P_totanddes As Double = 0
    Public P_TaxableAmountcurrencyIDSAR As String = ""
    Public P_Tax_Type As String = "S"
    Public P_cbcPercentS As String = "15"
    Public P_cbcLineExtensionAmountcurrencyIDSAR As String = ""
    Public P_cbcTaxExclusiveAmountcurrencyIDSAR As String = ""
    Public P_cbcTaxInclusiveAmountcurrencyIDSAR As String = ""
    Public P_cbcAllowanceTotalAmountcurrencyIDSAR As String = ""
    Public P_cbcPayableAmountcurrencyIDSAR As String = ""
    ''' <summary>
    ''' The closing fragment written after the last invoice line. It comes from setting 216.
    ''' </summary>
    Public InvoiceDone As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "216").Trim
    ''' <summary>
    ''' Set True by the first Get_TaxSubtotal call that writes the cac:TaxTotal amount, and reset by
    ''' each Create_XmlString. It makes only one subtotal group per document carry that amount.
    ''' </summary>
    Private is_cbcTaxAmountcurrencyIDSAR As Boolean = False
    ''' <summary>
    ''' Declared without a return type, so it returns Object. The value is the XML02 string, and
    ''' XML02 stays on the object for Xml_Save. The output is fixed-order text joined with newlines:
    ''' header, IDs and dates, references, signature, seller, customer, delivery, payment, discount,
    ''' tax totals, monetary totals, then one block per named line.
    ''' </summary>
    Public Function Create_XmlString(ByVal P_Cls_Invo_Xml_D As List(Of Cls_Invo_Xml_D))
        Try
            ' Each call builds a new document: the lines and the tax-amount flag of an earlier call
            ' on this object are dropped.
            fatora_line = ""
            ' Get_TaxSubtotal checks this flag to decide which VAT group writes the cac:TaxTotal
            ' amount, so it must be cleared before any group is processed.
            is_cbcTaxAmountcurrencyIDSAR = False
            ' The header is read fresh on every call, so edits to HeaderConfig.ini take effect
            ' without creating a new object.
            Dim header As String = Get_HeaderXml()
            cbcID = "<cbc:ID>" & EscapeXmlText(P_cbcID) & "</cbc:ID>"
            ' A new GUID is made on every call. Calling Create_XmlString twice with the same
            ' inputs gives documents with different UUIDs, and therefore different hashes once
            ' signed.
            sGUID = Guid.NewGuid().ToString()
            UUID = "<cbc:UUID>" & sGUID & "</cbc:UUID>"
            IssueDate = " <cbc:IssueDate>" & P_IssueDate & "</cbc:IssueDate>"
            ' The "Z" is added here, so P_IssueTime must not carry its own zone marker.
            IssueTime = " <cbc:IssueTime>" & P_IssueTime & "Z</cbc:IssueTime>"
            cbcUUID = "<cbc:UUID>" & P_cbcUUID & "</cbc:UUID>"
            If P_InvoiceType_no = True Then

                ' Setting 3 is the opening InvoiceTypeCode tag. Replace switches "0100000" to
                ' "0200000" in that tag, and P_InvoiceTypeCode is then added as the element's
                ' text. If the setting contains neither string, it is used unchanged.
                InvoiceTypeCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0100000", "0200000") & P_InvoiceTypeCode.Trim & "</cbc:InvoiceTypeCode>"
            Else
                InvoiceTypeCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0200000", "0100000") & P_InvoiceTypeCode.Trim & "</cbc:InvoiceTypeCode>"
            End If
            ' P_idanddata is trimmed and escaped, then becomes the cbc:ID inside the
            ' BillingReference block.
            idanddata = "<cbc:ID>" & EscapeXmlText(P_idanddata.Trim) & "</cbc:ID>"
            ' The previous-invoice hash is built in three steps. P_PIHC is hashed with SHA-256 to
            ' 64 lowercase hex characters, those characters are turned into ASCII bytes, and the
            ' bytes are base64-encoded. The 64 bytes give 88 base64 characters, whatever the input
            ' length.
            PIHC = ComputeHash(P_PIHC)
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(PIHC)
            base64Encoded = System.Convert.ToBase64String(bytes)

            cbcEmbeddedDocumentBinaryObjectmimeCodetextplain = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "13").Trim & base64Encoded & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "14").Trim
            ' P_cbcEmbeddedDocumentBinaryObject is trimmed and inserted between settings 20 and 21
            ' without escaping.
            cbcEmbeddedDocumentBinaryObject = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "20").Trim & P_cbcEmbeddedDocumentBinaryObject.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "21").Trim
            ' Every seller field below is rebuilt on every call from its P_ value, wrapped in its
            ' pair of settings. A P_ field left empty gives an element with no text, not a missing
            ' element.
            CRN = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "31").Trim & EscapeXmlText(P_CRN.Trim) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "32").Trim
            cbcStreetName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "35").Trim & EscapeXmlText(P_cbcStreetName) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "36").Trim
            cbcBuildingNumber = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "37").Trim & EscapeXmlText(P_cbcBuildingNumber) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "38").Trim
            cbcPlotIdentification = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "39").Trim & EscapeXmlText(P_cbcPlotIdentification) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "40").Trim
            cbcCitySubdivisionName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "41").Trim & EscapeXmlText(P_cbcCitySubdivisionName) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "42").Trim
            cbcCityName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "43").Trim & EscapeXmlText(P_cbcCityName) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "44").Trim
            cbcPostalZone = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "45").Trim & EscapeXmlText(P_cbcPostalZone) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "46").Trim
            cbcCountrySubentity = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "47").Trim & EscapeXmlText(P_cbcCountrySubentity) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "48").Trim
            cbcCompanyID = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "55").Trim & EscapeXmlText(P_cbcCompanyID.Trim) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "56").Trim
            cbcRegistrationName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "63").Trim & EscapeXmlText(P_cbcRegistrationName.Trim) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "64").Trim
            Dim accountingCustomerParty As String = ""
            If P_InvoiceType_no = True Then
                ' When P_InvoiceType_no is True, this empty party keeps the customer block present
                ' while leaving all buyer details out.
                accountingCustomerParty = cacAccountingCustomerParty.Trim & vbNewLine &
                              "<cac:Party />" & vbNewLine _
                             & cacAccountingCustomerPartyNEW.Trim
            Else
                ' The customer fields are rebuilt only in this branch, from their P_ values, so
                ' after a True call they keep their last values.
                schemeID = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "71").Trim & EscapeXmlText(P_schemeID) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "72").Trim
                cbcStreetNameNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "75").Trim & EscapeXmlText(P_cbcStreetNameNEW) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "76").Trim
                cbcAdditionalStreetName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "77").Trim & EscapeXmlText(P_cbcAdditionalStreetName) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "78").Trim
                cbcBuildingNumbernew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "79").Trim & EscapeXmlText(P_cbcBuildingNumbernew) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "80").Trim
                cbcPlotIdentificationnew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "81").Trim & EscapeXmlText(P_cbcPlotIdentificationnew) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "82").Trim
                cbcCitySubdivisionNamenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "83").Trim & EscapeXmlText(P_cbcCitySubdivisionNamenew) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "84").Trim
                cbcCityNamenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "85").Trim & EscapeXmlText(P_cbcCityNamenew) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "86").Trim
                cbcPostalZonenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "87").Trim & EscapeXmlText(P_cbcPostalZonenew) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "88").Trim
                cbcCountrySubentityulhk = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "89").Trim & EscapeXmlText(P_cbcCountrySubentityulhk) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "90").Trim
                cbcRegistrationNameDONE = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "103").Trim & EscapeXmlText(P_cbcRegistrationNameDONE) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "104").Trim
                accountingCustomerParty = cacAccountingCustomerParty & vbNewLine _
                               & cacPartyNEWSTART & vbNewLine _
                            & cacPartyIdentificationNEWSTART & vbNewLine _
                            & schemeID & vbNewLine _
                            & cacPartyIdentificationNEWSTARTSC & vbNewLine _
                            & cacPostalAddressNEW & vbNewLine _
                          & cbcStreetNameNEW & vbNewLine _
                                     & cbcAdditionalStreetName & vbNewLine _
                                      & cbcBuildingNumbernew & vbNewLine _
                                        & cbcPlotIdentificationnew & vbNewLine _
                                          & cbcCitySubdivisionNamenew & vbNewLine _
                           & cbcCityNamenew & vbNewLine _
                        & cbcPostalZonenew & vbNewLine _
                & cbcCountrySubentityulhk & vbNewLine _
                & cacCountrynew & vbNewLine _
                & cbcIdentificationCodenew & vbNewLine _
                & cacCountrydonetow & vbNewLine _
                & cacPostalAddressdonetow & vbNewLine _
                & cacPartyTaxSchemenew & vbNewLine _
                & cacTaxSchemenew & vbNewLine _
                & cbcIDnew & vbNewLine _
                & cacTaxSchemedoneNEW & vbNewLine _
                & cacPartyTaxSchemeDONE & vbNewLine _
               & cacPartyLegalEntityDONENEW & vbNewLine _
               & cbcRegistrationNameDONE & vbNewLine _
               & cacPartyLegalEntityDONEMEW & vbNewLine _
               & cacPartyNEW & vbNewLine _
               & cacAccountingCustomerPartyNEW
            End If

            ' Both branches assign all four delivery fields. An earlier True call, which blanks
            ' them, therefore does not affect a later False call.
            If P_InvoiceType_no = True Then
                cacDelivery = ""
                ActualDeliveryDate = ""
                LatestDeliveryDate = ""
                cacDeliveryDONE = ""
            Else

                cacDelivery = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "108").Trim
                ActualDeliveryDate = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "109").Trim & Now.Date.ToString("yyyy-MM-dd").Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "110").Trim
                LatestDeliveryDate = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "111").Trim & Now.Date.ToString("yyyy-MM-dd").Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "112").Trim
                cacDeliveryDONE = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "113").Trim

            End If


            ' Lines are split by exact, case-sensitive match on Vat_Types_Symbol. A line with any
            ' symbol other than S, E, Z or O still gets an invoice line below but is in no tax
            ' subtotal.
            Dim v_Cls_Invo_Xml_DS As New List(Of Cls_Invo_Xml_D)
            Dim v_Cls_Invo_Xml_DE As New List(Of Cls_Invo_Xml_D)
            Dim v_Cls_Invo_Xml_DZ As New List(Of Cls_Invo_Xml_D)
            Dim v_Cls_Invo_Xml_DO As New List(Of Cls_Invo_Xml_D)
            v_Cls_Invo_Xml_DS = P_Cls_Invo_Xml_D.Where(Function(p) p.Vat_Types_Symbol = "S").ToList
            v_Cls_Invo_Xml_DE = P_Cls_Invo_Xml_D.Where(Function(p) p.Vat_Types_Symbol = "E").ToList
            v_Cls_Invo_Xml_DZ = P_Cls_Invo_Xml_D.Where(Function(p) p.Vat_Types_Symbol = "Z").ToList
            v_Cls_Invo_Xml_DO = P_Cls_Invo_Xml_D.Where(Function(p) p.Vat_Types_Symbol = "O").ToList

            Dim cacTaxTotalTot As String = String.Empty

            cacTaxTotalTot = cacTaxTotal & vbNewLine
            ' Subtotals are always added in the order S, E, Z, O. The first group present writes
            ' the cac:TaxTotal amount in Get_TaxSubtotal, so this order decides which group
            ' carries it. A group counts even if all its lines have blank names.
            If v_Cls_Invo_Xml_DS.Count > 0 Then

                ' Each subtotal already ends with a newline. The single space only indents the
                ' next fragment.
                cacTaxTotalTot = cacTaxTotalTot & " " & Get_TaxSubtotal(v_Cls_Invo_Xml_DS)
            End If
            If v_Cls_Invo_Xml_DE.Count > 0 Then
                cacTaxTotalTot = cacTaxTotalTot & " " & Get_TaxSubtotal(v_Cls_Invo_Xml_DE)

            End If
            If v_Cls_Invo_Xml_DZ.Count > 0 Then
                cacTaxTotalTot = cacTaxTotalTot & " " & Get_TaxSubtotal(v_Cls_Invo_Xml_DZ)

            End If
            If v_Cls_Invo_Xml_DO.Count > 0 Then
                cacTaxTotalTot = cacTaxTotalTot & " " & Get_TaxSubtotal(v_Cls_Invo_Xml_DO)

            End If
            ' cacTaxTotalTot ends with a newline here, which is why XML02 adds none after it.
            cacTaxTotalTot = cacTaxTotalTot & " " & cacTaxTotalS & vbNewLine
            ' The payment means code is inserted trimmed but not escaped, between settings 115 and
            ' 116.
            cbcPaymentMeansCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "115").Trim & P_cbcPaymentMeansCode.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "116").Trim
            InstructionNoteRE = "<cbc:InstructionNote>" & EscapeXmlText(P_InstructionNoteRE.Trim) & "</cbc:InstructionNote>"
            Dim cbcAllowanceChargeDONEIs As String = String.Empty

            ' P_currencyID is a String compared numerically through late-bound conversion. "12.5"
            ' gives True; the empty default means no discount. A non-numeric value throws
            ' InvalidCastException to the caller. The document-level discount block is
            ' written only for a positive value, formatted "0.00", so "12.5" becomes "12.50".
            If P_currencyID <> "" AndAlso P_currencyID > 0 Then
                currencyID = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "125").Trim & System.Convert.ToDecimal(P_currencyID).ToString("0.00").Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "126").Trim
                schemeAgencyID = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "128").Trim & P_schemeAgencyID.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "129").Trim
                cbcPercent = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "130").Trim & P_cbcPercent.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "131").Trim

                cbcAllowanceChargeDONEIs = cacAllowanceCharge.Trim & vbNewLine _
                                   & cbcIDnewID.Trim & vbNewLine _
                                   & cbcChargeIndicator.Trim & vbNewLine _
                                   & cbcAllowanceChargeReason.Trim & vbNewLine _
                                  & currencyID.Trim & vbNewLine _
                                   & TaxCategory.Trim & vbNewLine _
                                   & schemeAgencyID.Trim & vbNewLine _
                                  & cbcPercent.Trim & vbNewLine _
                                   & cacTaxSchemeNEWS.Trim & vbNewLine _
                                   & cbcIDschemeAgencyID.Trim & vbNewLine _
                                               & cacTaxSchemeSD.Trim & vbNewLine _
                                               & cacTaxCategory.Trim & vbNewLine _
                                   & cacAllowanceChargeDONE.Trim
            Else

                cbcAllowanceChargeDONEIs = ""

            End If
            ' The document tax total is taken as given from P_cbcTaxAmountcurrencyIDSARN. It is
            ' not computed from the lines or the subtotals.
            cbcTaxAmountcurrencyIDSARN = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "159").Trim & P_cbcTaxAmountcurrencyIDSARN.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "160").Trim
            cbcLineExtensionAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "163").Trim & P_cbcLineExtensionAmountcurrencyIDSAR.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "164").Trim
            cbcTaxExclusiveAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "165").Trim & P_cbcTaxExclusiveAmountcurrencyIDSAR.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "166").Trim
            ' The tax-inclusive amount is computed rather than passed in: 100 exclusive plus 15
            ' tax gives "115.00". Both inputs must parse as numbers. An empty string throws to
            ' the caller.
            cbcTaxInclusiveAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "167").Trim & (System.Convert.ToDouble(P_cbcTaxExclusiveAmountcurrencyIDSAR) + System.Convert.ToDouble(P_cbcTaxAmountcurrencyIDSAR)).ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "168").Trim
            cbcAllowanceTotalAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "169").Trim & P_cbcAllowanceTotalAmountcurrencyIDSAR.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "170").Trim
            cbcPayableAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "173").Trim & P_cbcPayableAmountcurrencyIDSAR.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "174").Trim
            Dim cbcpayableCurrencySubtractions As String = String.Empty
            ' P_cbcPayableAmountcurrencyIDSAR is a String, and late binding turns it into a Double
            ' for the subtraction. For example, payable "116" against 100 exclusive plus 15 tax
            ' leaves 1, and the element is written with 1. "114.5" writes -0.5. An exact match
            ' writes no element.
            If P_cbcPayableAmountcurrencyIDSAR - (System.Convert.ToDouble(P_cbcTaxExclusiveAmountcurrencyIDSAR) + System.Convert.ToDouble(P_cbcTaxAmountcurrencyIDSAR)) > 0 Then
                cbcpayableCurrencySubtractions = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "221").Trim & Math.Round(System.Convert.ToDecimal(P_cbcPayableAmountcurrencyIDSAR - (System.Convert.ToDouble(P_cbcTaxExclusiveAmountcurrencyIDSAR) + System.Convert.ToDouble(P_cbcTaxAmountcurrencyIDSAR))), 2) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "222").Trim

            ElseIf P_cbcPayableAmountcurrencyIDSAR - (System.Convert.ToDouble(P_cbcTaxExclusiveAmountcurrencyIDSAR) + System.Convert.ToDouble(P_cbcTaxAmountcurrencyIDSAR)) < 0 Then
                ' A negative difference uses the same settings 221 and 222 as a positive one, so
                ' only the sign of the number tells them apart.
                cbcpayableCurrencySubtractions = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "221").Trim & Math.Round(System.Convert.ToDecimal(P_cbcPayableAmountcurrencyIDSAR - (System.Convert.ToDouble(P_cbcTaxExclusiveAmountcurrencyIDSAR) + System.Convert.ToDouble(P_cbcTaxAmountcurrencyIDSAR))), 2) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "222").Trim

            Else
                cbcpayableCurrencySubtractions = ""

            End If

            ' Line IDs start at 1 and advance only for lines with a non-blank ItemName, so IDs
            ' stay consecutive when blank rows are skipped.
            Dim lineId As Integer = 1
            ' Declared outside the loop, but each named line sets it in one branch or the other,
            ' so one line's discount never carries over to the next.
            Dim cacAllowanceChargeDONEIsDIS As String = String.Empty
            For Each invoiceItem In P_Cls_Invo_Xml_D
                ' A line whose ItemName is blank or only whitespace is skipped entirely. It gets
                ' no line element and does not use up an ID. An ItemName of Nothing makes .Trim
                ' throw, and the Catch passes the error on.
                If invoiceItem.ItemName.Trim() <> String.Empty Then
                    cacInvoiceLine = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "176").Trim
                    cbcIDNEWN = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "177").Trim & System.Convert.ToString(lineId) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "178").Trim

                    ' Quantity is written with Convert.ToString, not with a fixed format, so it
                    ' appears as stored, for example 2 or 1.5.
                    cbcInvoicedQuantityunitCodePCE = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "179").Trim & System.Convert.ToString(invoiceItem.Quantity) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "180").Trim
                    ' The line net amount is rounded away from zero and formatted "0.00". For
                    ' example, 99.995 becomes "100.00".
                    cbcLineExtensionAmountcurrencyIDSARNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "181").Trim & RoundToTwoDecimalPlaces(invoiceItem.TaxableAmount, 2).ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "182").Trim

                    cacTaxTotalNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "183").Trim
                    cbcTaxAmountcurrencyIDSARNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "184").Trim & RoundToTwoDecimalPlaces(invoiceItem.TaxAmount, 2).ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "185").Trim
                    ' The rounding-amount element carries the line total including tax, rounded
                    ' after adding. For example, 100 plus 15 gives "115.00".
                    cbcRoundingAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "186").Trim & RoundToTwoDecimalPlaces(invoiceItem.TaxableAmount + invoiceItem.TaxAmount, 2).ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "187").Trim

                    cacTaxTotalNEWD = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "188").Trim

                    cacItem = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "189").Trim

                    cbcName = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "190").Trim & EscapeXmlText(invoiceItem.ItemName) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "191").Trim

                    cacClassifiedTaxCategory = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "192").Trim

                    ' The line's own VAT symbol goes into its ClassifiedTaxCategory. This is the
                    ' same field that chose its subtotal group above.
                    cbcIDnews = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "193").Trim & invoiceItem.Vat_Types_Symbol & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "194").Trim

                    ' The line percent goes through Convert.ToInt32, so a fractional rate is
                    ' written as a whole number. The subtotal percent in Get_TaxSubtotal writes
                    ' TaxRate as it is.
                    cbcPercentnew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "195").Trim & System.Convert.ToInt32(invoiceItem.TaxRate) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "196").Trim

                    cacTaxSchemenewss = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "197").Trim

                    cbcIDnewtag = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "198").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "199").Trim

                    cacTaxSchemenewtag = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "200").Trim

                    cacClassifiedTaxCategorynew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "201").Trim

                    cacItemnew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "202").Trim

                    cacPrice = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "203").Trim

                    ' UnitPrice is concatenated with its default string form, with no "0.00"
                    ' formatting, unlike the amounts above.
                    cbcPriceAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "204").Trim & invoiceItem.UnitPrice & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "205").Trim
                    ' A per-line discount block appears only when PoundDiscount_one is above zero.
                    ' Its amount is rounded away from zero to two decimals.
                    If invoiceItem.PoundDiscount_one > 0 Then
                        cacAllowanceChargenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "206").Trim
                        cbcChargeIndicatornew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "207").Trim & "false" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "208").Trim
                        cbcAllowanceChargeReaso = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "209").Trim & "discount" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "210").Trim
                        cbAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "211").Trim & RoundToTwoDecimalPlaces(invoiceItem.PoundDiscount_one, 2).ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "212").Trim
                        cacAllowanceChargenews = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "213").Trim
                        cacAllowanceChargeDONEIsDIS = cacAllowanceChargenew & vbNewLine _
                                       & cbcChargeIndicatornew & vbNewLine _
                                       & cbcAllowanceChargeReaso & vbNewLine _
                                       & cbAmountcurrencyIDSAR & vbNewLine _
                                       & cacAllowanceChargenews
                    Else
                        cacAllowanceChargeDONEIsDIS = ""

                    End If
                    cacPricenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "214").Trim

                    cacInvoiceLinenew = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "215").Trim

                    ' The ID is advanced only after this line's ID element has been built, so the
                    ' first named line is 1.
                    lineId += 1

                    ' fatora_line here is the class field, cleared at the start of each call.
                    fatora_line &= cacInvoiceLine.Trim & vbNewLine _
                                & cbcIDNEWN.Trim & vbNewLine _
                                & cbcInvoicedQuantityunitCodePCE.Trim & vbNewLine _
                                & cbcLineExtensionAmountcurrencyIDSARNEW.Trim & vbNewLine _
                                & cacTaxTotalNEW.Trim & vbNewLine _
                                & cbcTaxAmountcurrencyIDSARNEW.Trim & vbNewLine _
                     & cbcRoundingAmountcurrencyIDSAR.Trim & vbNewLine _
                                & cacTaxTotalNEWD.Trim & vbNewLine _
                                & cacItem.Trim & vbNewLine _
                                & cbcName.Trim & vbNewLine _
                                & cacClassifiedTaxCategory.Trim & vbNewLine _
                                & cbcIDnews.Trim & vbNewLine _
                                & cbcPercentnew.Trim & vbNewLine _
                                & cacTaxSchemenewss.Trim & vbNewLine _
                                & cbcIDnewtag.Trim & vbNewLine _
                                & cacTaxSchemenewtag.Trim & vbNewLine _
                                & cacClassifiedTaxCategorynew.Trim & vbNewLine _
                                & cacItemnew.Trim & vbNewLine _
                                & cacPrice.Trim & vbNewLine _
                                & cbcPriceAmountcurrencyIDSAR.Trim & vbNewLine _
                                & cacAllowanceChargeDONEIsDIS & vbNewLine _
                                & cacPricenew.Trim & vbNewLine _
                                & cacInvoiceLinenew.Trim & vbNewLine

                End If
            Next invoiceItem



            ' The document is plain concatenation in a fixed order, not an XmlDocument. Each
            ' fragment is trimmed and followed by a newline, and well-formedness depends on the
            ' ini fragments opening and closing in matching pairs.
            XML02 = version.Trim & vbNewLine _
                      & Invoice.Trim & vbNewLine _
                      & header & vbNewLine _
                      & ProfileID.Trim & vbNewLine _
                      & cbcID.Trim & vbNewLine _
                      & UUID.Trim & vbNewLine _
                      & IssueDate.Trim & vbNewLine _
                      & IssueTime.Trim & vbNewLine _
                      & InvoiceTypeCode.Trim & vbNewLine _
                      & DocumentCurrencyCode.Trim & vbNewLine _
                      & TaxCurrencyCode.Trim & vbNewLine _
                      & BillingReference.Trim & vbNewLine _
                      & InvoiceDocumentReference.Trim & vbNewLine _
                      & idanddata.Trim & vbNewLine _
                      & InvoiceDocumentReferenceCLOSED & vbNewLine _
                      & BillingReferenceCLOSED & vbNewLine _
                      & AdditionalDocumentReference.Trim & vbNewLine _
                      & cbcID2.Trim & vbNewLine _
                      & cbcUUID.Trim & vbNewLine _
                        & AdditionalDocumentReferenceDONE.Trim & vbNewLine _
                      & AdditionalDocumentReferenceStart.Trim & vbNewLine _
                      & PIH.Trim & vbNewLine _
                      & cacAttachmentSTART.Trim & vbNewLine _
                      & cbcEmbeddedDocumentBinaryObjectmimeCodetextplain.Trim & vbNewLine _
                        & cacAttachmentDone.Trim & vbNewLine _
                        & AdditionalDocumentReferenceDONE2.Trim & vbNewLine _
                        & cacAdditionalDocumentReferenceQRSTART.Trim & vbNewLine _
                        & _QR.Trim & vbNewLine _
                      & cacAttachment.Trim & vbNewLine _
                       & cbcEmbeddedDocumentBinaryObject.Trim & vbNewLine _
                        & cacAttachmentEND.Trim & vbNewLine _
                        & cacAdditionalDocumentReferenceEND.Trim & vbNewLine _
                       & cacSignature.Trim & vbNewLine _
                      & cbcID_cacSignature.Trim & vbNewLine _
                      & cbcSignatureMethod.Trim & vbNewLine _
                      & cacSignatureDONE.Trim & vbNewLine _
                      & cacAccountingSupplierParty.Trim & vbNewLine _
                      & cacParty.Trim & vbNewLine _
                      & cacPartyIdentification.Trim & vbNewLine _
                      & CRN.Trim & vbNewLine _
                      & cacPartyIdentificationDONE.Trim & vbNewLine _
                      & cacPostalAddress.Trim & vbNewLine _
                      & cbcStreetName.Trim & vbNewLine _
                      & cbcBuildingNumber.Trim & vbNewLine _
                      & cbcPlotIdentification.Trim & vbNewLine _
                      & cbcCitySubdivisionName.Trim & vbNewLine _
                      & cbcCityName.Trim & vbNewLine _
                      & cbcPostalZone.Trim & vbNewLine _
                      & cbcCountrySubentity.Trim & vbNewLine _
                      & cacCountry.Trim & vbNewLine _
                      & cbcIdentificationCode.Trim & vbNewLine _
                      & cacCountryDONE.Trim & vbNewLine _
                      & cacPostalAddressDONE.Trim & vbNewLine _
                      & cacPartyTaxScheme.Trim & vbNewLine _
                      & cbcCompanyID.Trim & vbNewLine _
                      & cacTaxScheme.Trim & vbNewLine _
                      & cbcIDVAT.Trim & vbNewLine _
                      & cacTaxSchemeDone.Trim & vbNewLine _
                      & cacPartyTaxSchemedonw.Trim & vbNewLine _
                      & cacPartyLegalEntity.Trim & vbNewLine _
                      & cbcRegistrationName.Trim & vbNewLine _
                      & cacPartyLegalEntityDone.Trim & vbNewLine _
                      & cacPartyDone.Trim & vbNewLine _
                      & cacAccountingSupplierPartyDone.Trim & vbNewLine _
                      & accountingCustomerParty & vbNewLine _
                      & cacDelivery.Trim & vbNewLine _
                      & ActualDeliveryDate.Trim & vbNewLine _
                      & LatestDeliveryDate.Trim & vbNewLine _
                      & cacDeliveryDONE.Trim & vbNewLine _
                      & cacPaymentMeans.Trim & vbNewLine _
                      & cbcPaymentMeansCode.Trim & vbNewLine _
                      & InstructionNoteRE.Trim & vbNewLine _
                      & cacPaymentMeansDONE.Trim & vbNewLine _
                      & cbcAllowanceChargeDONEIs & vbNewLine _
                      & cacTaxTotalN.Trim & vbNewLine _
                      & cbcTaxAmountcurrencyIDSARN.Trim & vbNewLine _
                      & cacTaxTotalD.Trim & vbNewLine _
                      & cacTaxTotalTot _
                      & cacLegalMonetaryTotal.Trim & vbNewLine _
                      & cbcLineExtensionAmountcurrencyIDSAR.Trim & vbNewLine _
                      & cbcTaxExclusiveAmountcurrencyIDSAR.Trim & vbNewLine _
                      & cbcTaxInclusiveAmountcurrencyIDSAR.Trim & vbNewLine _
                       & cbcAllowanceTotalAmountcurrencyIDSAR.Trim & vbNewLine _
                      & cbcPrepaidAmountcurrencyIDSAR.Trim & vbNewLine _
                        & cbcpayableCurrencySubtractions & vbNewLine _
                      & cbcPayableAmountcurrencyIDSAR.Trim & vbNewLine _
                      & cacLegalMonetaryTotalDONE.Trim & vbNewLine _
                      & fatora_line _
                      & InvoiceDone.Trim

        Catch ex As Exception
            ' On any failure the previous document is dropped and the error goes to the caller.
            XML02 = Nothing
            Throw
        End Try
        ' Only reached on success. XML02 is then both returned and kept for Xml_Save and
        ' Xml_Save_r.
        Return XML02
    End Function
    ''' <summary>
    ''' Builds one cac:TaxSubtotal for a list that the caller has already filtered to one VAT
    ''' symbol. Item (0) decides the category, so the list must not be empty; Create_XmlString calls
    ''' it only when Count &gt; 0. It also writes to the shared fields and to the document-wide
    ''' flag.
    ''' </summary>
    Public Function Get_TaxSubtotal(ByVal P_Cls_Invo_Xml_D As List(Of Cls_Invo_Xml_D)) As String
        Dim taxSubtotal As String = String.Empty
        Dim totalTax_Item As Decimal = 0
        Dim TaxableAmount_Item As Decimal = 0
        Dim TaxAmount_Item As Decimal = 0
        For Each invoiceItem In P_Cls_Invo_Xml_D
            If invoiceItem.ItemName.Trim() <> String.Empty Then


                ' Tax is summed by rounding the running total after each step, while taxable
                ' amounts are rounded first and then added, both with Math.Round's default even
                ' rounding. For Decimal items with tax 1.234 and 2.345, this line gives 3.58.
                ' Rounding each item first, as the next line does, would give 3.57.
                totalTax_Item = Math.Round(totalTax_Item + invoiceItem.TaxAmount, 2)
                TaxableAmount_Item += Math.Round(invoiceItem.TaxableAmount, 2)
            End If
        Next invoiceItem

        ' Cleared first so that an S group never inherits the exemption texts or the tax amount of
        ' a group processed earlier.
        cbcTaxExemptionReasonCode = ""
        cbcTaxExemptionReason = ""
        cbcTaxAmountcurrencyIDSAR = ""

        ' E, Z and O each get a fixed exemption code and reason from literals in code, with
        ' settings 217 to 220 as the tags. Their group does not set the cac:TaxTotal amount here.
        If P_Cls_Invo_Xml_D(0).Vat_Types_Symbol = "E" Then
            cbcTaxExemptionReasonCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "217").Trim & "VATEX-SA-29-7" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "218").Trim
            cbcTaxExemptionReason = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "219").Trim & "no Tax" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "220").Trim
            cbcTaxAmountcurrencyIDSAR = ""
        ElseIf P_Cls_Invo_Xml_D(0).Vat_Types_Symbol = "Z" Then
            cbcTaxExemptionReasonCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "217").Trim & "VATEX-SA-35" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "218").Trim
            cbcTaxExemptionReason = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "219").Trim & "no Tax" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "220").Trim
            cbcTaxAmountcurrencyIDSAR = ""
        ElseIf P_Cls_Invo_Xml_D(0).Vat_Types_Symbol = "O" Then
            cbcTaxExemptionReasonCode = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "217").Trim & "VATEX-SA-OOS" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "218").Trim
            cbcTaxExemptionReason = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "219").Trim & "VAT Exemption - Saudi Arabia - Out Of Scope" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "220").Trim
            cbcTaxAmountcurrencyIDSAR = ""

        Else
            ' The S group always writes the amount and sets the flag. Because S is processed
            ' first, it carries the amount whenever S lines exist.
            cbcTaxAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "139").Trim & System.Convert.ToString(totalTax_Item).Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "140").Trim
            is_cbcTaxAmountcurrencyIDSAR = True
        End If
        ' When no earlier group has written the amount, this group writes its own tax sum. For
        ' example, with only E and Z groups, E writes its total and Z writes nothing. The amount
        ' is this group's sum, not the document's.
        If is_cbcTaxAmountcurrencyIDSAR = False And cbcTaxAmountcurrencyIDSAR.Length = 0 Then

            cbcTaxAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "139").Trim & System.Convert.ToString(totalTax_Item).Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "140").Trim
            is_cbcTaxAmountcurrencyIDSAR = True

        End If

        cacTaxSubtotal = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "141").Trim
        ' The sums are written with Convert.ToString, not a "0.00" format, so the number of
        ' decimals follows the stored Decimal value.
        TaxableAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "142").Trim & System.Convert.ToString(TaxableAmount_Item).Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "143").Trim
        TaxAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "144").Trim & System.Convert.ToString(totalTax_Item).Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "145").Trim

        cacTaxCategoryS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "146").Trim
        ' The subtotal's category symbol and percent are taken from the first line only. Percent
        ' is written as stored, for example 15 or 15.00.
        cbcIDschemeAgencyID6schemeIDUNECE5305 = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "147").Trim & P_Cls_Invo_Xml_D(0).Vat_Types_Symbol & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "148").Trim
        cbcPercentS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "149").Trim & P_Cls_Invo_Xml_D(0).TaxRate & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "150").Trim
        cacTaxSchemeS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "151").Trim
        cbcIDschemeAgencyID6schemeIDUNECE5153 = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "152").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "153").Trim
        cacTaxSchemeSS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "154").Trim
        cacTaxCategorySS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "155").Trim
        cacTaxSubtotalS = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "156").Trim

        ' The tax-amount fragment comes first, so the first subtotal writes the cac:TaxTotal
        ' amount before its own cac:TaxSubtotal. Empty exemption or amount fields still add a
        ' newline, which leaves blank lines.
        taxSubtotal = cbcTaxAmountcurrencyIDSAR & vbNewLine _
            & cacTaxSubtotal.Trim & vbNewLine _
                       & TaxableAmountcurrencyIDSAR.Trim & vbNewLine _
                       & TaxAmountcurrencyIDSAR.Trim & vbNewLine _
                       & cacTaxCategoryS.Trim & vbNewLine _
           & cbcIDschemeAgencyID6schemeIDUNECE5305.Trim & vbNewLine _
                       & cbcPercentS.Trim & vbNewLine _
                       & cbcTaxExemptionReasonCode & vbNewLine _
                       & cbcTaxExemptionReason & vbNewLine _
                       & cacTaxSchemeS.Trim & vbNewLine _
               & cbcIDschemeAgencyID6schemeIDUNECE5153.Trim & vbNewLine _
                       & cacTaxSchemeSS.Trim & vbNewLine _
                       & cacTaxCategorySS.Trim & vbNewLine _
                       & cacTaxSubtotalS.Trim & vbNewLine
        Return taxSubtotal
    End Function

    ''' <summary>
    ''' Returns the text after "identifier=" on the first line that starts with it, ignoring case.
    ''' The "=" in the match stops key "1" from matching a line "10=...". The value is returned
    ''' untrimmed, which is why every caller trims it.
    ''' </summary>
    Public Shared Function GetSettingItem(file As String, identifier As String) As String
        Try
            ' The path is relative, so it resolves against the process's current directory, not
            ' the application folder.
            Using sr As New StreamReader(file)
                Dim line As String = String.Empty
                While (sr.Peek() <> -1)
                    line = sr.ReadLine()
                    If (line.ToLower().StartsWith(identifier.ToLower() + "=")) Then
                        ' Only the identifier's length plus one is cut, so a line "1=abc" returns
                        ' "abc". Any "=" later in the value is kept.
                        Return line.Substring(identifier.Length + 1)
                    End If
                End While
            End Using
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

#Region "Security"
    ''' <summary>
    ''' The input is turned into bytes as ASCII, so every non-ASCII character becomes "?" before
    ''' hashing. The result is always 64 lowercase hex characters.
    ''' </summary>
    Public Shared Function ComputeHash(ByVal source As String) As String
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(source)
        Using sha256 = New SHA256CryptoServiceProvider()
            Dim hashBytes As Byte() = sha256.ComputeHash(bytes)
            Dim sourceHash As String = String.Empty

            For Each b As Byte In hashBytes
                ' "x2" gives two lowercase hex digits per byte, with a leading zero where needed,
                ' for example 10 becomes "0a".
                sourceHash += b.ToString("x2")
            Next
            Return sourceHash

        End Using
    End Function
#End Region
    ''' <summary>
    ''' Writes the trimmed XML02 and returns the file's path, or Nothing when there is nothing to
    ''' write or the dialog is cancelled. XML02 must hold a document from a successful
    ''' Create_XmlString. After a failed call it is Nothing, and .Length then throws.
    ''' </summary>
    Public Function Xml_Save(nameInvNo As String, path As String) As String
        ' More than ten characters is the only test that a document was built. The content itself
        ' is not checked.
        If XML02.Length() > 10 Then
            Dim stringvalue As String = XML02.Trim
            If String.IsNullOrWhiteSpace(path) Then

                ' With no folder given, the user chooses the file. Inv_XML_Path then records that
                ' choice so Signing_E_Invoice can find the unsigned file.
                Using sfd As New SaveFileDialog()
                    sfd.FileName = nameInvNo
                    sfd.Filter = "XML Page|*.xml"
                    If sfd.ShowDialog() = DialogResult.OK Then
                        File.WriteAllText(sfd.FileName, stringvalue)
                        Inv_XML_Path = sfd.FileName
                        Return sfd.FileName
                    Else
                        Return Nothing
                    End If

                End Using
            Else
                ' The Xml_File folder under the startup path is created whatever path is passed.
                ' The file itself goes to path, which is also created if missing.
                If Directory.Exists(Application.StartupPath & "\Xml_File") = False Then
                    Directory.CreateDirectory(Application.StartupPath & "\Xml_File")
                End If
                If Directory.Exists(path) = False Then
                    Directory.CreateDirectory(path)
                End If

                Inv_XML_Path = path & "\" & nameInvNo & ".xml"
                ' WriteAllText overwrites any file already there and writes UTF-8 without a byte
                ' order mark.
                File.WriteAllText(Inv_XML_Path, stringvalue)
                Return Inv_XML_Path
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Works like Xml_Save, but the file name ends with "_r.xml" and the dialog branch shows a
    ''' message after saving.
    ''' </summary>
    Public Function Xml_Save_r(nameInvNo As String, path As String) As String
        If XML02.Length() > 10 Then
            Dim stringvalue As String = XML02.Trim
            If String.IsNullOrWhiteSpace(path) Then

                Using sfd As New SaveFileDialog()
                    ' The dialog proposes a timestamp as the name, not nameInvNo. "hh" is the
                    ' 12-hour clock, so a morning time and an afternoon time give the same digits.
                    sfd.FileName = Date.Now.ToString("yyyy-MM-dd-hhmmss")
                    sfd.Filter = "XML Page|*.xml"
                    If sfd.ShowDialog() = DialogResult.OK Then
                        File.WriteAllText(sfd.FileName, stringvalue)
                        XtraMessageBox.Show("XML Page new Generated!", "XML", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Inv_XML_Path = sfd.FileName
                        Return sfd.FileName
                    Else
                        Return Nothing
                    End If

                End Using
            Else
                ' This branch creates Xml_File and Xml_File\Inv_r under the startup path but not
                ' path itself. path must already exist or WriteAllText throws.
                If Directory.Exists(Application.StartupPath & "\Xml_File") = False Then
                    Directory.CreateDirectory(Application.StartupPath & "\Xml_File")
                End If
                If Directory.Exists(Application.StartupPath & "\Xml_File\Inv_r") = False Then
                    Directory.CreateDirectory(Application.StartupPath & "\Xml_File\Inv_r")
                End If
                Inv_XML_Path = path & "\" & nameInvNo & "_r.xml"
                File.WriteAllText(Inv_XML_Path, stringvalue)
                Return Inv_XML_Path
            End If
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Signs the file at path\nameInvNo.xml, so Xml_Save must have written it with the same path
    ''' and name. Afterwards the signed copy is saved, and the hash, QR text and QR image are
    ''' derived from it. Empty certificate or key, a signing result of ten characters or fewer, a
    ''' cancelled dialog or any exception gives False.
    ''' </summary>
    Public Function Signing_E_Invoice(nameInvNo As String, path As String, path_Sing As String, Certificate_End As String, P_privet_Key As String) As Boolean
        ' Every failure inside the Try, including any exception from the signing library or the
        ' file writes, ends as False. No error text reaches the caller.
        Try

            CertificateContent = Certificate_End.Trim

            PrivateKey = P_privet_Key.Trim
            ' The unsigned file is expected at path\nameInvNo.xml, or, when path is blank, where
            ' Xml_Save last wrote it through the dialog.
            Patchuser = If(String.IsNullOrWhiteSpace(path), Inv_XML_Path, path & "\" & nameInvNo & ".xml")

            If String.IsNullOrWhiteSpace(CertificateContent) OrElse String.IsNullOrWhiteSpace(PrivateKey) Then
                Return False
            End If
            ' SignDocument reads the unsigned file at Patchuser, and ResultedValue is taken as the
            ' signed XML text. Its result is not checked for validity before Length is read.
            P_SignDocument = Signing.SignDocument(Patchuser.Trim, CertificateContent.Trim, PrivateKey.Trim).ResultedValue
            If P_SignDocument.Length() > 10 Then
                Dim stringvalue As String = P_SignDocument.Trim
                If String.IsNullOrWhiteSpace(path) Then

                    Using sfd As New SaveFileDialog()
                        sfd.FileName = nameInvNo
                        sfd.Filter = "XML Page|*.xml"
                        If sfd.ShowDialog() = DialogResult.OK Then
                            File.WriteAllText(sfd.FileName, stringvalue)
                            Inv_XML_Sign_Path = sfd.FileName
                            ' Patchuser is moved to the signed file the user chose. In the folder
                            ' branch, Patchuser keeps pointing at the unsigned file.
                            Patchuser = sfd.FileName
                        Else
                            Return False

                        End If

                    End Using
                Else
                    ' The signed copy is named nameInvNo_sign.xml in path_Sing, and that folder is
                    ' created if missing.
                    If Directory.Exists(path_Sing) = False Then
                        Directory.CreateDirectory(path_Sing)
                    End If
                    Inv_XML_Sign_Path = path_Sing & "\" & nameInvNo & "_sign.xml"
                    File.WriteAllText(Inv_XML_Sign_Path, stringvalue)
                End If
                ' The hash and the QR text are read from the signed file on disk, not from
                ' P_SignDocument in memory.
                P_HASH = Get_Hash(Inv_XML_Sign_Path)
                P_TextQR = Get_TxtQRCode(Inv_XML_Sign_Path)


                ' When the validator fails, P_TextQR holds its error message, and the image then
                ' encodes that text.
                P_imgQR = generateQRImage(P_TextQR)

            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs QR generation first as a validity check, then hashes the file. When that check fails,
    ''' the error message returned comes from the hashing call, not from the QR call. The file is
    ''' read by the library on every call.
    ''' </summary>
    Public Function Get_Hash(path As String) As String
        If QR.GenerateEInvoiceQRCode(path.Trim).IsValid Then
            Return HASH.GenerateEInvoiceHashing(path.Trim).ResultedValue
        Else
            Return HASH.GenerateEInvoiceHashing(path.Trim).ErrorMessage
        End If
    End Function
    ''' <summary>
    ''' Calls GenerateEInvoiceQRCode twice on the same path: once to check IsValid, and once to take
    ''' ResultedValue or ErrorMessage.
    ''' </summary>
    Public Function Get_TxtQRCode(path As String) As String
        If QR.GenerateEInvoiceQRCode(path.Trim).IsValid Then
            Return QR.GenerateEInvoiceQRCode(path.Trim).ResultedValue
        Else
            Return QR.GenerateEInvoiceQRCode(path.Trim).ErrorMessage
        End If
    End Function
    ''' <summary>
    ''' Encodes the text at error-correction level Q. Each QR module is drawn as a 20×20 pixel
    ''' square, so longer text gives more modules and a larger bitmap.
    ''' </summary>
    Public Function generateQRImage(ByVal text As String) As Bitmap

        Dim qrGenerator As QRCoder.QRCodeGenerator
        Dim qrData As QRCoder.QRCodeData
        Dim qrCode As QRCoder.QRCode
        Dim pixelsPerModule As Integer = 20

        qrGenerator = New QRCoder.QRCodeGenerator
        qrData = qrGenerator.CreateQrCode(text, QRCoder.QRCodeGenerator.ECCLevel.Q)
        qrCode = New QRCoder.QRCode(qrData)

        Return qrCode.GetGraphic(pixelsPerModule)


    End Function

    ''' <summary>
    ''' Hashes and base64-encodes the file at pathInvoice, finds its UUID, and passes them to a
    ''' Form1 instance. Form1 is never shown; its handler is called directly and ok_s is read as the
    ''' result. P_InvoiceType_no chooses between the reporting fields and the CLEARED fields.
    ''' </summary>
    Public Function Reporting_API_V2(pathInvoice As String, P_InvoiceType_no As Boolean, P_CSID_Authorization_End As String, P_v2 As String) As Boolean
        Dim unencodedInvoice As String = ""
        Dim encodedInvoice As String = ""
        Dim invoiceUuid As String = ""
        Dim Authorization As String = ""
        ' The hash is taken before the Try, so an exception from the hashing library reaches the
        ' caller. Read and parse errors below return False instead.
        P_HASH = Get_Hash(pathInvoice).Trim
        ' The token is sent after "Basic " exactly as given, apart from trimming. This method does
        ' no encoding of it.
        Authorization = "Basic " & P_CSID_Authorization_End.Trim
        Try
            unencodedInvoice = ""
            Dim lineString As String

            Using reader As StreamReader = New StreamReader(pathInvoice)
                lineString = reader.ReadLine()
                While (lineString IsNot Nothing)
                    ' Rebuilding line by line ends every line with CRLF, including the last one,
                    ' so the encoded text can differ from the bytes of the file that was hashed.
                    unencodedInvoice += lineString + vbCrLf
                    lineString = reader.ReadLine()
                End While
            End Using
            encodedInvoice = Cls_Encodeing.Decode_to_Base64_format(unencodedInvoice).Trim
            Dim xmlSubmission As XmlDocument
            xmlSubmission = New XmlDocument()
            xmlSubmission.Load(pathInvoice)
            ' Only the direct children of the Invoice element are searched, so its own cbc:UUID is
            ' found. The cbc:UUID inside AdditionalDocumentReference is nested one level deeper
            ' and is never matched.
            Dim currentPropNodes As XmlNodeList = xmlSubmission.DocumentElement.ChildNodes
            For i As Integer = 0 To currentPropNodes.Count - 1
                If currentPropNodes(i).Name = "cbc:UUID" Then
                    invoiceUuid = currentPropNodes(i).InnerText
                    Exit For
                End If
            Next

            ' False selects the CLEARED, invoiceHash_CLR and uuid_CLR fields with Button5_Click.
            ' True selects invoice, invoiceHash and uuid with ButtV2_Click. This is the same
            ' True/False split as in Create_XmlString.
            If Not P_InvoiceType_no Then
                Dim CLEARED_Invoice As New Form1
                CLEARED_Invoice.Authorization.Text = Authorization.Trim
                CLEARED_Invoice.CLEARED.Text = encodedInvoice
                CLEARED_Invoice.invoiceHash_CLR.Text = P_HASH
                CLEARED_Invoice.uuid_CLR.Text = invoiceUuid
                CLEARED_Invoice.V2.Text = P_v2
                CLEARED_Invoice.Button5_Click(Nothing, Nothing)
                ' ok_s is read as soon as the handler returns. The result therefore depends on
                ' Button5_Click setting it before it returns.
                Return CLEARED_Invoice.ok_s
            Else
                Dim Reporting_Invoice As New Form1
                Reporting_Invoice.Authorization.Text = Authorization.Trim
                Reporting_Invoice.invoice.Text = encodedInvoice
                Reporting_Invoice.invoiceHash.Text = P_HASH
                Reporting_Invoice.uuid.Text = invoiceUuid
                Reporting_Invoice.V2.Text = P_v2
                Reporting_Invoice.ButtV2_Click(Nothing, Nothing)
                Return Reporting_Invoice.ok_s
            End If

        Catch ex As Exception
            ' Any failure while reading the file, parsing the XML or running the form handler
            ' becomes False, and the exception is not passed on.
            Return False
        End Try
    End Function


End Class
