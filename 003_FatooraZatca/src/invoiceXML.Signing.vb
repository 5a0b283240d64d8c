' Builds, signs, checks and submits e-invoice XML files from one form, with the path in Patchuser
' as the shared input of nearly every step and TextBox1 as the common output box. The user picks
' an XML file and loads a certificate and private key from PEM files. Signing writes the signed
' XML to a timestamped file, points Patchuser at it, and then fills the hash box and the QR text
' and image from that file. The other buttons validate the file in Patchuser or send it to the
' gateway, mostly showing only the returned error message.
Imports FatooraZatca.My.Resources
Imports System.IO
Imports System.Xml
Imports Component_Managment.System_Function
Imports FatooraZatca.Questions
Imports System.Text
Imports System.Convert
Imports System.Security.Cryptography

Imports Newtonsoft.Json
Imports SDKNETFrameWorkLib
Imports SDKNETFrameWorkLib.BLL
Imports SDKNETFrameWorkLib.Utilities

Imports QRCoder
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors

Partial Public Class invoiceXML
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The validators and signer below are created once with the form and reused by every click
    ''' handler.
    ''' </summary>
    Public HASH As New HashingValidator
    Public QR As New QRValidator

    ''' <summary>
    ''' QR is used for generating the QR text, and this second instance only for validating it.
    ''' </summary>
    Public QRValidatorCh As New QRValidator

    Public EInvoicII As New EInvoiceValidator

    Public Signing As New EInvoiceSigningLogic
    ''' <summary>
    ''' Read only in the Load handler, so a caller must set it before the form is shown. A value of
    ''' 1 picks one title form and any other value picks the other.
    ''' </summary>
    Public P_InvoiceTypeCode As Integer = 0
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try

            ' Seeds the item grid with one sample line. The taxable amount 966 is 22 × 44 = 968
            ' less the discount of 2, and 144.90 is 15% of 966.
            Dim itemName As String = "item 1"

            Dim unitPrice As Decimal = 22
            Dim quantity As Decimal = 44
            Dim taxableAmount As Decimal = 966
            Dim discount As Decimal = 2
            Dim taxRate As Decimal = 15
            Dim taxAmount As Decimal = 144.90D
            Dim totalWithTax As Decimal = 1108.90D


            ' "0.00" gives every value two decimals, so 22 is shown as "22.00".
            Databarcood.Rows.Add(itemName, unitPrice.ToString("0.00"), quantity.ToString("0.00"), taxableAmount.ToString("0.00"), discount.ToString("0.00"), taxRate.ToString("0.00"), taxAmount.ToString("0.00"), totalWithTax.ToString("0.00"))

            ' Both delivery boxes start at today's date in yyyy-MM-dd form.
            TextActualDeliveryDate.Text = Now.ToString("yyyy-MM-dd")
            TextBLatestDeliveryDate.Text = Now.ToString("yyyy-MM-dd")



        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the title on Load, after a caller has had the chance to set P_InvoiceTypeCode.
    ''' </summary>
    Private Sub invoiceXML_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim p_InvoiceTypeCodex As String = ""
        If P_InvoiceTypeCode = 1 Then

            p_InvoiceTypeCodex = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0200000", "0100000")
        Else


            p_InvoiceTypeCodex = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0100000", "0200000")
        End If
        Me.Text = "invoiceXML OAS3 UBL2 " & p_InvoiceTypeCodex
    End Sub

    ''' <summary>
    ''' The invoice reference and the instruction note are required for 381 and 383 only, so the
    ''' two boxes are open for those types and closed for the others.
    ''' </summary>
    Private Sub InvoiceTypeCodeCOM_TextChanged(sender As Object, e As EventArgs) Handles InvoiceTypeCodeCOM.TextChanged
        ' The code is trimmed first, so " 381 " still enables the two boxes.
        Dim needed As Boolean = InvoiceTypeCodeCOM.Text.Trim = "381" OrElse InvoiceTypeCodeCOM.Text.Trim = "383"
        Referencetotheinvoice.Enabled = needed
        InstructionNote.Enabled = needed
    End Sub

    Public Function EncodeBase64(ByVal input As String) As String
        Try
            ' Encodes the UTF-8 bytes of the input, so "abc" becomes "YWJj". On failure it shows a
            ' message box and returns an empty string.
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(input))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Alert")
        End Try
        Return ""
    End Function
    Public Function computeHash(ByVal source As String)
        ' The digest is taken from the trimmed text of ComPIH as ASCII bytes. A blank box gives an
        ' empty string.
        If ComPIH.Text.Trim = "" Then
            Return ""
        End If
        Dim bytes = System.Text.Encoding.ASCII.GetBytes(ComPIH.Text.Trim)
        Dim sha256 = New System.Security.Cryptography.SHA256CryptoServiceProvider()
        Dim hashBytes As Byte() = sha256.ComputeHash(bytes)
        Dim hashValue As String = ""
        ' Each of the 32 SHA-256 bytes becomes two lowercase hex digits, giving a 64-character
        ' string.
        For Each b As Byte In hashBytes
            hashValue += b.ToString("x2")
        Next
        Return hashValue
    End Function
    Public Function GetSettingItem(ByVal File As String, ByVal Identifier As String) As String
        Try
            ' A relative path is resolved against the process's current directory.
            Using sr As New StreamReader(File)
                Dim txt As String = ""
                Do While sr.Peek <> -1
                    Dim lineText As String = sr.ReadLine
                    ' Lines are matched case-insensitively on the prefix "identifier=". The loop
                    ' keeps overwriting txt, so the last matching line wins, and no match returns
                    ' an empty string.
                    If lineText.ToLower.StartsWith(Identifier.ToLower & "=") Then
                        txt = lineText.Substring(Identifier.Length + 2)
                    End If
                Loop
                Return txt
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Alert")
        End Try
        Return ""
    End Function


    Public Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Signing is attempted only when both the certificate and the private key boxes hold text.
        If certificateContent.Text.Trim = "" Or
            privateKey.Text.Trim = "" Then
            MsgBox("X509 AND privateKey !!! Please complete value Compliance CSID (Certificate)  ", MsgBoxStyle.Critical, "Alert")

        Else
            TextBox1.Text = Signing.SignDocument(Patchuser.Text.Trim, certificateContent.Text.Trim, privateKey.Text.Trim).ResultedValue

            ' A result longer than 10 characters is treated as a signed document, and anything
            ' shorter as a failure.
            If TextBox1.Text.Length > 10 Then


                Dim xmlString As String = TextBox1.Text.Trim
                Dim folderPath As String = Application.StartupPath & "\Xml_File\Smulation"
                ' Names the file as date, then hhmmss with a 12-hour hour, then "-Signed.xml",
                ' inside Xml_File\Smulation under the program folder.
                Dim fileName As String = Date.Now.ToString("yyyy-MM-dd-hhmmss'-Signed'") & ".xml"


                If Directory.Exists(folderPath) = False Then
                    Directory.CreateDirectory(folderPath)
                End If



                Try
                    File.WriteAllText(folderPath & "\" & fileName, xmlString)


                    ' Patchuser is pointed at the saved signed file before the hash and QR steps
                    ' run, so both steps read the signed XML rather than the unsigned input.
                    Patchuser.Text = folderPath & "\" & fileName
                    Button1_Click(Nothing, Nothing)
                    Button2_Click(Nothing, Nothing)

                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "======================" & Environment.NewLine, "Form is invoiceXML", MessageBoxButtons.OK, MessageBoxIcon.Warning)



                End Try
            Else
                MsgBox("XML Page Error Fatora empty  !  " & Signing.SignDocument(Patchuser.Text.Trim, certificateContent.Text.Trim, privateKey.Text.Trim).ErrorMessage, MsgBoxStyle.Critical, "XML")

            End If

        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            ' A fixed previous-invoice hash is passed to the validator in place of the one in
            ' ComPIH.
            Dim previousInvoiceHash As String = "NWZlY2ViNjZmZmM4NmYzOGQ5NTI3ODZjNmQ2OTZjNzljMmRiYzIzOWRkNGU5MWI0NjcyOWQ3M2EyN2ZiNTdlOQ=="

            TextBox1.Text = EInvoicII.ValidateEInvoice(Patchuser.Text.Trim, certificateContent.Text.Trim, previousInvoiceHash).ErrorMessage
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
    Public Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Only the validator's error message is shown, so an empty box means no error was
        ' reported.
        TextBox1.Text = QRValidatorCh.ValidateEInvoiceQRCode(Patchuser.Text.Trim).ErrorMessage
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox1.Text = HASH.ValidateEInvoiceHashing(Patchuser.Text.Trim).ErrorMessage
    End Sub

    Public Function generateQRImage(text As String) As Bitmap
        Dim qrGenerator As QRCodeGenerator = New QRCodeGenerator()
        ' Uses the lowest error-correction level, L, which gives the smallest symbol for a given
        ' text.
        Dim qrData As QRCodeData = qrGenerator.CreateQrCode(text, QRCodeGenerator.ECCLevel.L)
        Dim qrCodeObj As QRCode = New QRCode(qrData)
        ' Draws each QR module as 15 × 15 pixels.
        Return qrCodeObj.GetGraphic(15)
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If QR.GenerateEInvoiceQRCode(Patchuser.Text.Trim).IsValid = True Then
            ' On success the box gets the generated QR text. Otherwise it gets the error message.
            TextQR.Text = QR.GenerateEInvoiceQRCode(Patchuser.Text.Trim).ResultedValue
        Else
            TextQR.Text = QR.GenerateEInvoiceQRCode(Patchuser.Text.Trim).ErrorMessage
        End If

        ' The image is drawn from whatever TextQR now holds, so an error message is also turned
        ' into a QR image.
        imgQR.Image = generateQRImage(TextQR.Text)

        imgQR.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub Butsaveqr_Click(sender As Object, e As EventArgs) Handles Butsaveqr.Click
        ' Hands the current QR image to the main window's save routine.
        Form1.Save_Image(imgQR.Image)
    End Sub

    ''' <summary>
    ''' Opens the XML template in the system's editor; with no editor the error is shown instead.
    ''' </summary>
    Private Sub Label29_Click(sender As Object, e As EventArgs) Handles Label29.Click
        Form1.Open_Address("InvoiceConfig/InvoiceConfig.ini")
    End Sub

    ''' <summary>
    ''' Browse file XML: points Patchuser, which the user cannot type into, at a chosen XML file for
    ''' the signing and checking steps.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        OpenFileDialog_XML.Filter = "XML Page|*.xml"
        If OpenFileDialog_XML.ShowDialog() = DialogResult.OK Then
            sFilePath = OpenFileDialog_XML.FileName
            ' Stores the path both in sFilePath and in Patchuser, the box that the later steps
            ' read from.
            Patchuser.Text = sFilePath
        End If
    End Sub

    ''' <summary>
    ''' Reads the text file chosen in dialog line by line and joins the lines, leaving out the
    ''' "-----BEGIN/END ...-----" lines, so a PEM file gives its Base64 body. Nothing when the
    ''' dialog is cancelled.
    ''' </summary>
    Private Function Read_Text_Lines(dialog As OpenFileDialog) As String
        If dialog.ShowDialog() <> DialogResult.OK Then Return Nothing
        Dim body As New StringBuilder
        For Each lineText As String In File.ReadLines(dialog.FileName)
            If Not lineText.Trim.StartsWith("-----") Then body.Append(lineText.Trim)
        Next
        Return body.ToString
    End Function

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim keyText As String = Read_Text_Lines(OpenFileDialog2)
        ' A cancelled dialog returns Nothing, so the existing key text is kept.
        If keyText IsNot Nothing Then privateKey.Text = keyText
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim certificateText As String = Read_Text_Lines(OpenFileDialog1)
        ' A cancelled dialog leaves the current certificate text unchanged.
        If certificateText IsNot Nothing Then certificateContent.Text = certificateText
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The QR generator's success on the file decides whether the hash result or the hashing
        ' error message is shown.
        If QR.GenerateEInvoiceQRCode(Patchuser.Text.Trim).IsValid = True Then
            TextH.Text = HASH.GenerateEInvoiceHashing(Patchuser.Text.Trim).ResultedValue
        Else
            TextH.Text = HASH.GenerateEInvoiceHashing(Patchuser.Text.Trim).ErrorMessage
        End If
    End Sub

    ''' <summary>
    ''' Step 3: submits the signed file in Patchuser through Cls_Invo_Xml_H.Reporting_API_V2 with the
    ''' production credentials in the main window's Authorization box (without "Basic ", which
    ''' Reporting_API_V2 adds): clearance for a standard invoice, reporting for a simplified one.
    ''' Whether the gateway accepted the invoice goes to TextBox1.
    ''' </summary>
    Private Sub Submit_Invoice(reporting As Boolean, title As String)
        Try
            Dim token As String = Form1.Authorization.Text.Trim
            ' Strips a leading "Basic " so Reporting_API_V2 does not add the prefix a second time.
            If token.StartsWith("Basic ") Then token = token.Substring(6).Trim
            TextBox1.Text = title.Trim & " = " & New Cls_Invo_Xml_H().Reporting_API_V2(Patchuser.Text.Trim, reporting, token, "V2")
        Catch ex As Exception
            ' Any exception is shown in TextBox1 instead of a message box, with the text after a
            ' fixed prefix.
            TextBox1.Text = "Error !!  66666= " & ex.Message
        End Try
    End Sub

    Private Sub Buttcle_Click(sender As Object, e As EventArgs) Handles Buttcle.Click
        ' False selects clearance. The button's caption becomes the label in front of the result.
        Submit_Invoice(False, Buttcle.Text)
    End Sub

    Private Sub ReportButton_Click(sender As Object, e As EventArgs) Handles ReportButton.Click
        ' True selects reporting for a simplified invoice.
        Submit_Invoice(True, ReportButton.Text)
    End Sub

End Class
