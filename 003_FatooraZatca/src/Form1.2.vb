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
    Private Sub btGenerarQR_Click(sender As Object, e As EventArgs) Handles btGenerarQR.Click
        QRBAR()
    End Sub
    ''' <summary>
    ''' The reverse of QRBAR: the Base64 in txtTextoLibre back to hex in Texthex and to text in
    ''' TextSTR.
    ''' </summary>
    Private Sub Butenc_Click(sender As Object, e As EventArgs) Handles Butenc.Click
        Texthex.Text = BitConverter.ToString(Convert.FromBase64String(txtTextoLibre.Text.Trim)).Replace("-", "")
        TextSTR.Text = HexToString(Texthex.Text)
    End Sub
    Private Sub Butsaveqr_Click(sender As Object, e As EventArgs) Handles Butsaveqr.Click
        If imgQR.Image Is Nothing Then Return
        Using sfd As New SaveFileDialog()
            sfd.Filter = "PNG|*.png"
            If sfd.ShowDialog() = DialogResult.OK Then
                imgQR.Image.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
            End If
        End Using
    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click, ToolStripStatusLabel1.Click
        TextBox1.Text = DecodeBase64(TextBox1.Text.Trim)
    End Sub
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        TextBox1.Text = Cls_Invo_Xml_H.ComputeHash(TextBox1.Text)
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        invoiceXML.Show()
    End Sub
    ''' <summary>
    ''' Label11 and Label20 show the vendor's web address; Label28 and Label29 point at the portal
    ''' that TabPage8's caption names.
    ''' </summary>
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click, Label20.Click
        Open_Address("https://" & CType(sender, Label).Text.Trim)
    End Sub
    Private Sub Label28_Click(sender As Object, e As EventArgs) Handles Label28.Click, Label29.Click
        Open_Address("https://fatoora.zatca.gov.sa")
    End Sub
    ''' <summary>
    ''' Opens the address in the system's browser; with no browser the error is shown instead.
    ''' </summary>
    Private Sub Open_Address(address As String)
        Try
            Process.Start(address)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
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
    ''' <summary>
    ''' The Cls_URL environment of the gateway calls: 2 (simulation) while Chevirtual is ticked,
    ''' otherwise 3 (core).
    ''' </summary>
    Private Function Type_Con() As Integer
        Return If(Chevirtual.Checked, 2, 3)
    End Function

    ''' <summary>
    ''' Posts one invoice (hash, uuid, Base64 XML) to url with the Authorization box's credentials,
    ''' adding "Basic " when the box holds the bare token. The whole reply goes to TextBox1, also for
    ''' a rejected invoice (400) or bad credentials (401), whose reply comes with the exception.
    ''' ok_s becomes True only for HTTP 200/202 whose statusField equals okStatus. Returns that
    ''' status, or the HTTP code when the reply has none.
    ''' </summary>
    Private Function Post_Invoice(url As String, hash As String, invoiceUuid As String, invoiceBase64 As String, clearanceStatus As String, version As String, statusField As String, okStatus As String) As String
        ok_s = False
        TextBox1.Text = ""
        Try
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim httpRequest As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)
            httpRequest.Method = "POST"
            httpRequest.ContentType = "application/json"
            httpRequest.Accept = "application/json"
            httpRequest.Headers.Add("accept-language", en.Text.Trim)
            If version <> "" Then httpRequest.Headers.Add("Accept-Version", version)
            If clearanceStatus <> "" Then httpRequest.Headers.Add("Clearance-Status", clearanceStatus)
            Dim token As String = Authorization.Text.Trim
            If Not token.StartsWith("Basic ") Then token = "Basic " & token
            httpRequest.Headers.Add("Authorization", token)
            Dim body As New JObject()
            body("invoiceHash") = hash
            body("uuid") = invoiceUuid
            body("invoice") = invoiceBase64
            Dim byteReq As Byte() = Encoding.UTF8.GetBytes(body.ToString(Newtonsoft.Json.Formatting.None))
            Using requestStream As Stream = httpRequest.GetRequestStream
                requestStream.Write(byteReq, 0, byteReq.Length)
            End Using
            Dim httpResponse As HttpWebResponse
            Try
                httpResponse = CType(httpRequest.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                httpResponse = CType(ex.Response, HttpWebResponse)
            End Try
            Dim ResponseSTR As String
            Using SR As New StreamReader(httpResponse.GetResponseStream())
                ResponseSTR = SR.ReadToEnd
            End Using
            TextBox1.Text = ResponseSTR
            Dim status As String = Nothing
            Try
                status = JObject.Parse(ResponseSTR).Value(Of String)(statusField)
            Catch ex As Exception
            End Try
            ok_s = (httpResponse.StatusCode = HttpStatusCode.OK OrElse httpResponse.StatusCode = HttpStatusCode.Accepted) AndAlso status = okStatus
            Return If(status, CInt(httpResponse.StatusCode).ToString)
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Reporting API V2: reports the simplified invoice in invoiceHash, uuid and invoice; the
    ''' reporting status goes to ReportLabel. Cls_Invo_Xml_H.Reporting_API_V2 calls it on a form it
    ''' never shows.
    ''' </summary>
    Public Sub ButtV2_Click(sender As Object, e As EventArgs) Handles ButtV2.Click
        ReportLabel.Text = Post_Invoice(New Cls_URL().Type_Conection_reporting(Type_Con()), invoiceHash.Text.Trim, uuid.Text.Trim, invoice.Text.Trim, "", V2.Text.Trim, "reportingStatus", "REPORTED")
    End Sub

    ''' <summary>
    ''' Clearance API: sends the standard invoice in invoiceHash_CLR, uuid_CLR and CLEARED for
    ''' clearance, with the ClearanceStatus header; the clearance status goes to Labcle.
    ''' </summary>
    Public Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Labcle.Text = Post_Invoice(New Cls_URL().Type_Conection(Type_Con()), invoiceHash_CLR.Text.Trim, uuid_CLR.Text.Trim, CLEARED.Text.Trim, ClearanceStatus.Text.Trim, If(ChecV2.Checked, V2.Text.Trim, ""), "clearanceStatus", "CLEARED")
    End Sub
#End Region

#Region "Report pdf"

#End Region


End Class
