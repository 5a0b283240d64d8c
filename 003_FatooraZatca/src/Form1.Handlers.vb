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
        Return qrCode.GetGraphic(20)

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
        Try
            Texthex.Text = BitConverter.ToString(Convert.FromBase64String(txtTextoLibre.Text.Trim)).Replace("-", "")
            TextSTR.Text = HexToString(Texthex.Text)
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
        End Try
    End Sub
    Private Sub Butsaveqr_Click(sender As Object, e As EventArgs) Handles Butsaveqr.Click
        Save_Image(imgQR.Image)
    End Sub
    ''' <summary>
    ''' Saves a picture as PNG to a file the user chooses; without a picture it does nothing.
    ''' </summary>
    Friend Shared Sub Save_Image(image As System.Drawing.Image)
        If image Is Nothing Then Return
        Using sfd As New SaveFileDialog()
            sfd.Filter = "PNG|*.png"
            If sfd.ShowDialog() = DialogResult.OK Then
                image.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
            End If
        End Using
    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click, ToolStripStatusLabel1.Click
        Try
            TextBox1.Text = DecodeBase64(TextBox1.Text.Trim)
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
        End Try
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
    Friend Shared Sub Open_Address(address As String)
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
            TextBox1.Text = SR.ReadToEnd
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
    ''' Posts one invoice (hash, uuid, Base64 XML) to url with the Authorization box's credentials
    ''' through Send_Gateway; the whole reply goes to TextBox1, also for a rejected invoice (400) or
    ''' bad credentials (401). ok_s becomes True only for HTTP 200/202 whose statusField equals
    ''' okStatus. Returns that status, or the HTTP code when the reply has none.
    ''' </summary>
    Private Function Post_Invoice(url As String, hash As String, invoiceUuid As String, invoiceBase64 As String, clearanceStatus As String, version As String, statusField As String, okStatus As String) As String
        ok_s = False
        Dim code As Integer = Send_Gateway("POST", url, Authorization.Text,
            New JObject From {{"invoiceHash", hash}, {"uuid", invoiceUuid}, {"invoice", invoiceBase64}},
            "accept-language", en.Text.Trim, "Accept-Version", version, "Clearance-Status", clearanceStatus)
        If code = 0 Then Return "Error"
        Dim status As String = Nothing
        Try
            status = JObject.Parse(TextBox1.Text).Value(Of String)(statusField)
        Catch ex As Exception
        End Try
        ok_s = (code = HttpStatusCode.OK OrElse code = HttpStatusCode.Accepted) AndAlso status = okStatus
        Return If(status, code.ToString)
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

#Region "Onboarding"
    ''' <summary>
    ''' The working folder of a column of OpenSSL steps on tab "1 - Compliance CSID": "32" for the
    ''' left column (under Label34), "64" for the right one (under Label33), where Csr_Config writes.
    ''' </summary>
    Private Function Column(sender As Object) As String
        Return If({Button15, Button14, Button13, Button12, taxpayer, Button20, Button18}.Contains(sender), "32", "64")
    End Function

    ''' <summary>
    ''' Runs openssl with args in folder (created when missing) and shows the command, its output
    ''' and errors in TextBox1. Returns True when openssl succeeds.
    ''' </summary>
    Private Function Run_OpenSsl(folder As String, args As String) As Boolean
        Try
            Directory.CreateDirectory(folder)
            Dim psi As New ProcessStartInfo("openssl", args) With {.WorkingDirectory = Path.GetFullPath(folder), .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                Dim output As String = p.StandardOutput.ReadToEnd & p.StandardError.ReadToEnd
                p.WaitForExit()
                TextBox1.Text = folder & "> openssl " & args & vbCrLf & output
                Return p.ExitCode = 0
            End Using
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
            Return False
        End Try
    End Function

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click, Button15.Click
        Run_OpenSsl(Column(sender), "ecparam -name secp256k1 -genkey -noout -out privatekey.pem")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click, Button14.Click
        Run_OpenSsl(Column(sender), "ec -in privatekey.pem -pubout -conv_form compressed -out publickey.pem")
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click, Button13.Click
        Run_OpenSsl(Column(sender), "base64 -d -in publickey.pem -out publickey.bin")
    End Sub

    ''' <summary>
    ''' Writes the request settings (64\csr_config.txt) for the QR tab's tax number and seller and
    ''' the current environment, then makes taxpayer.csr from privatekey.pem.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click, Button12.Click
        Try
            Directory.CreateDirectory("64")
            Dim config As New Csr_Config With {.TaxNo = TaxNumber1.Text.Trim, .Comp_Name = Seller1.Text.Trim, .Owner_Name = Seller1.Text.Trim}
            config.WriteFile(Type_Con())
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
            Return
        End Try
        Run_OpenSsl(Column(sender), "req -new -sha256 -utf8 -key privatekey.pem -extensions v3_req -config """ & Path.GetFullPath("64/csr_config.txt") & """ -out taxpayer.csr")
    End Sub

    ''' <summary>
    ''' The CSR in Base64 (of its PEM text), saved as taxpayerCSRbase64Encoded.txt and put into cst2
    ''' for the Compliance CSID request.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click, taxpayer.Click
        If Run_OpenSsl(Column(sender), "base64 -A -in taxpayer.csr -out taxpayerCSRbase64Encoded.txt") Then
            cst2.Text = File.ReadAllText(Path.Combine(Column(sender), "taxpayerCSRbase64Encoded.txt")).Trim
        End If
    End Sub

    ''' <summary>
    ''' cert.pem from the binarySecurityToken of the last CSID reply in TextBox1 (the token is the
    ''' Base64 of the certificate's Base64 text); openssl then shows the certificate.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click, Button20.Click
        Try
            Dim certificate As String = DecodeBase64(JObject.Parse(TextBox1.Text).Value(Of String)("binarySecurityToken"))
            Directory.CreateDirectory(Column(sender))
            File.WriteAllText(Path.Combine(Column(sender), "cert.pem"), "-----BEGIN CERTIFICATE-----" & vbLf & System.Text.RegularExpressions.Regex.Replace(certificate, ".{1,64}", "$0" & vbLf) & "-----END CERTIFICATE-----" & vbLf)
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
            Return
        End Try
        Run_OpenSsl(Column(sender), "x509 -in cert.pem -noout -subject -issuer -dates")
    End Sub

    ''' <summary>
    ''' csr to crt: a certificate for the CSR signed with its own private key (taxpayer.crt).
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click, Button18.Click
        Run_OpenSsl(Column(sender), "x509 -req -days 365 -in taxpayer.csr -signkey privatekey.pem -out taxpayer.crt")
    End Sub

    Private Sub Label33_Click(sender As Object, e As EventArgs) Handles Label33.Click, Label34.Click
        TextBox1.Text = "System OS = " & If(Environment.Is64BitOperatingSystem, "64", "32")
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Application.Restart()
    End Sub

    ''' <summary>
    ''' Sends a JSON request to the gateway with the Basic credentials (the prefix is added when the
    ''' box holds the bare token) and the headers given as name, value pairs (empty values are left
    ''' out). The reply goes to TextBox1, also an error reply. Returns the HTTP status, 0 when no
    ''' reply came.
    ''' </summary>
    Private Function Send_Gateway(method As String, url As String, credentials As String, body As JObject, ParamArray headers() As String) As Integer
        TextBox1.Text = ""
        Try
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim httpRequest As HttpWebRequest = CType(HttpWebRequest.Create(url), HttpWebRequest)
            httpRequest.Method = method
            httpRequest.ContentType = "application/json"
            httpRequest.Accept = "application/json"
            httpRequest.Headers.Add("Authorization", If(credentials.Trim.StartsWith("Basic "), credentials.Trim, "Basic " & credentials.Trim))
            For i As Integer = 0 To headers.Length - 2 Step 2
                If headers(i + 1) <> "" Then httpRequest.Headers.Add(headers(i), headers(i + 1))
            Next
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
            Using SR As New StreamReader(httpResponse.GetResponseStream())
                TextBox1.Text = SR.ReadToEnd
            End Using
            Return CInt(httpResponse.StatusCode)
        Catch ex As Exception
            TextBox1.Text = "Error !!  66666= " & ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Compliance Invoice: checks the invoice in invoiceHash2, uuid2 and invoice2 with the
    ''' compliance credentials in Authorization_COM.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Send_Gateway("POST", New Cls_URL().Type_compliance_invoice(Type_Con()), Authorization_COM.Text,
            New JObject From {{"invoiceHash", invoiceHash2.Text.Trim}, {"uuid", uuid2.Text.Trim}, {"invoice", invoice2.Text.Trim}},
            "accept-language", en2.Text.Trim, "Accept-Version", If(CheckV3Option.Checked, TextV3Input.Text.Trim, ""))
    End Sub

    Private Sub Buuid_Click(sender As Object, e As EventArgs) Handles Buuid.Click
        uuid2.Text = Guid.NewGuid().ToString()
    End Sub

    Private Sub BuuuidDF_Click(sender As Object, e As EventArgs) Handles BuuuidDF.Click
        uuid2.Text = "16e78469-64af-406d-9cfd-895e724198f0"
    End Sub

    Private Sub GuidADD_Click(sender As Object, e As EventArgs) Handles GuidADD.Click
        uuid.Text = Guid.NewGuid().ToString()
    End Sub

    ''' <summary>
    ''' Production CSID: asks for the production credentials of compliance_request_id with the
    ''' compliance credentials in Authorization_CRYPT.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Send_Gateway("POST", New Cls_URL().Type_Conection_csids(Type_Con()), Authorization_CRYPT.Text,
            New JObject From {{"compliance_request_id", compliance_request_id.Text.Trim}},
            "Accept-Version", If(CheckV2Flag.Checked, VersionTextV2.Text.Trim, ""))
    End Sub

    ''' <summary>
    ''' Production CSID (Renewal): new production credentials for the CSR in csr, with the OTP and
    ''' the current production credentials in currentPCSID.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Send_Gateway("PATCH", New Cls_URL().Type_Conection_csids(Type_Con()), currentPCSID.Text,
            New JObject From {{"csr", csr.Text.Trim}},
            "OTP", OTP.Text.Trim, "accept-language", "en", "Accept-Version", TextV2Input.Text.Trim)
    End Sub
#End Region

#Region "Report pdf"

#End Region


End Class
