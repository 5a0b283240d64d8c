Imports System.Management
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports DevExpress.XtraEditors
Imports SDKNETFrameWorkLib.ServiceReference1
Imports QRCoder
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public WithEvents TabPage3 As TabPage

    ''' <summary>
    ''' Hex of the text's bytes with the dashes removed, so each byte is two characters; "AB" gives
    ''' "4142".
    ''' </summary>
    Private Function ToHexString(ByVal str As String) As String
        Dim byStr As Byte() = System.Text.Encoding.Default.GetBytes(str)

        Dim hex As String = BitConverter.ToString(byStr)
        hex = hex.Replace("-", "")

        Return hex
    End Function
    ''' <summary>
    ''' Turns a hex string back into bytes and returns them as Base64; "0102" gives "AQI=".
    ''' </summary>
    Private Function HexToBase64(strInput As String) As String
        Try
            Dim res(strInput.Length / 2 - 1) As Byte
            For i As Integer = 0 To res.Length - 1
                res(i) = Convert.ToByte(strInput.Substring(i * 2, 2), 16)
            Next

            Return Convert.ToBase64String(res)
        Catch ex As Exception
            ' Odd-length or non-hex input lands here, so callers get "-1" instead of an exception.
            Return "-1"
        End Try
    End Function

    Private Function generateQRImage(ByVal text As String) As Bitmap
        Dim qrGenerator As QRCodeGenerator = New QRCodeGenerator
        ' Level Q lets a scanner recover the data with about a quarter of the symbol damaged.
        Dim qrData As QRCodeData = qrGenerator.CreateQrCode(text, QRCodeGenerator.ECCLevel.Q)

        Dim qrCode As QRCode = New QRCode(qrData)

        ' 20 pixels per module, so the bitmap grows with the length of the text.
        Dim bitMap As Bitmap = qrCode.GetGraphic(20)

        Return bitMap

    End Function

    ''' <summary>
    ''' Builds five tag-length-value fields, tags 01 to 05, as hex, then returns that as Base64 for
    ''' the QR code.
    ''' </summary>
    Public Function encodeQrText(ByVal sallerName As String, ByVal sallerTRN As String, ByVal invoiceDateTime As String,
                             ByVal totalWithVAT As String, ByVal VATTotal As String) As String

        Dim sallerNameBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sallerName)


        ' The seller name's length counts UTF-8 bytes, so non-ASCII names get a length that
        ' matches the bytes written.
        Dim sallerNameLength As String = sallerNameBytes.Length.ToString("X")


        Dim sallerNameHex As String = BitConverter.ToString(sallerNameBytes)
        sallerNameHex = sallerNameHex.Replace("-", "")

        Dim sallerTRNLength As String = sallerTRN.Length.ToString("X")
        Dim invoiceDateTimeLength As String = invoiceDateTime.Length.ToString("X")
        Dim totalWithVATLength As String = totalWithVAT.Length.ToString("X")
        Dim VATTotalLength As String = VATTotal.Length.ToString("X")
        ' Each length is padded to two hex digits; a 10-byte name gives "010A" followed by its
        ' bytes.
        Dim encodeHex As String = "01" +
        If(sallerNameLength.Length = 1, "0" + sallerNameLength, sallerNameLength) + sallerNameHex +
        "02" +
        If(sallerTRNLength.Length = 1, "0" + sallerTRNLength, sallerTRNLength) + ToHexString(sallerTRN) +
        "03" +
        If(invoiceDateTimeLength.Length = 1, "0" + invoiceDateTimeLength, invoiceDateTimeLength) + ToHexString(invoiceDateTime) +
        "04" +
        If(totalWithVATLength.Length = 1, "0" + totalWithVATLength, totalWithVATLength) + ToHexString(totalWithVAT) +
        "05" +
        If(VATTotalLength.Length = 1, "0" + VATTotalLength, VATTotalLength) + ToHexString(VATTotal)
        ' Side effect: QRBAR reads this box afterwards to show the decoded text.
        Texthex.Text = encodeHex

        Return HexToBase64(encodeHex)
    End Function

    ''' <summary>
    ''' Decodes hex back to characters; spaces are dropped first and errors are skipped silently.
    ''' </summary>
    Public Function HexToString(ByVal HexData As String) As String
        On Error Resume Next
        Dim strTemp As String = String.Empty
        Dim Count As Long
        While InStr(HexData, " ") <> 0
            HexData = Replace(HexData, " ", vbNullString)
        End While
        ' An odd number of digits cannot form whole bytes, so nothing is returned.
        If Len(HexData) Mod 2 <> 0 Then Return vbNullString
        For Count = 1 To Len(HexData) - 1 Step 2
            strTemp = strTemp & Chr(CInt(("&H" & Mid(HexData, Count, 2))))
        Next
        Return strTemp
    End Function
    Sub QRBAR()
        Dim sallerName As String = Seller1.Text
        Dim sallerTRN As String = TaxNumber1.Text
        Dim invoiceDateTime As String = InvoiceDate1.Text
        Dim totalWithVAT As String = InvoiceTotalAmount1.Text
        Dim VATTotal As String = InvoiceTaxAmount1.Text

        Dim encodedQRText As String = encodeQrText(sallerName, sallerTRN, invoiceDateTime, totalWithVAT, VATTotal)
        txtTextoLibre.Text = encodedQRText
        imgQR.Image = generateQRImage(encodedQRText)
        imgQR.SizeMode = PictureBoxSizeMode.StretchImage
        ' Must run after encodeQrText, which is what fills Texthex.
        TextSTR.Text = HexToString(Texthex.Text.Trim)


    End Sub
    Public Function EncodeBase64(input As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(input))
    End Function
    Public Function DecodeBase64(input As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(input))
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        TextBox1.Text = ""
        Try
            ' These settings are process-wide and apply to every later request, not just this one.
            System.Net.ServicePointManager.Expect100Continue = True
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim httpRequest As HttpWebRequest
            httpRequest = CType(HttpWebRequest.Create("https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/compliance"), HttpWebRequest)
            httpRequest.Method = "POST"
            httpRequest.ContentType = "application/json"
            ' The OTP goes both in this header and in the JSON body.
            httpRequest.Headers.Add("OTP", OTP2.Text.Trim)
            If CheckBoVV.Checked = True Then
                ' The version header is sent only when the box is ticked.
                httpRequest.Headers.Add("Accept-Version", AcceptVersionText.Text.Trim)
            End If
            Dim reqJSON As String = "{""csr"":""" & cst2.Text.Trim + """,""OTP"":""" & OTP2.Text.Trim + """}"
            Dim byteReq As Byte() = System.Text.Encoding.UTF8.GetBytes(reqJSON)
            httpRequest.GetRequestStream.Write(byteReq, 0, Enumerable.Count(byteReq))
            Dim httpResponse As HttpWebResponse
            ' A non-success status throws here, so gateway error replies reach the Catch with only
            ' the exception message.
            httpResponse = CType(httpRequest.GetResponse(), HttpWebResponse)
            Dim SR As New StreamReader(httpResponse.GetResponseStream())
            Dim ResponseSTR As String = SR.ReadToEnd

            TextBox1.Text = ResponseSTR
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
        End Try
    End Sub

#Region "version 2"

#End Region

#Region "Report pdf"

#End Region


End Class
