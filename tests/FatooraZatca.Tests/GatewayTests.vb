Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports FatooraZatca

''' <summary>
''' Onboarding, compliance check, reporting and clearance against the gateway stand-in, through the
''' forms' handlers (the stand-in's OTPs are 123345 and 111111).
''' </summary>
Public Class GatewayTests
    ''' <summary>A user's click on a control, shown or not.</summary>
    Private Shared Sub Click(f As Form, name As String)
        ' OnClick is protected, so it is invoked by reflection. It raises Click directly, which is
        ' why forms that were never shown still respond.
        Dim c = Ctl(Of Control)(f, name)
        c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>The Basic credentials of a CSID reply: Base64 of "binarySecurityToken:secret".</summary>
    Private Shared Function Credentials(reply As JObject, Optional secret As String = Nothing) As String
        ' An optional secret replaces the reply's secret to build wrong credentials. No "Basic "
        ' prefix is added here.
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(reply.Value(Of String)("binarySecurityToken") & ":" & If(secret, reply.Value(Of String)("secret"))))
    End Function

    ''' <summary>invoiceXML steps 1 and 2: an invoice built and signed with folder 64's cert.pem and privatekey.pem.</summary>
    Private Shared Function Signed(standard As Boolean) As invoiceXML
        ' Type code 1 builds a standard invoice and 0 a simplified one. The form is shown and
        ' filled before Button7 builds the invoice and Button6 signs it; Patchuser then holds the
        ' signed file's path.
        Dim x As New invoiceXML With {.P_InvoiceTypeCode = If(standard, 1, 0)}
        x.Show()
        Ctl(Of TextBox)(x, "certificateContent").Text = TestKeys.Body("64/cert.pem")
        Ctl(Of TextBox)(x, "privateKey").Text = TestKeys.Body("64/privatekey.pem")
        x.Button7_Click(Nothing, Nothing)
        x.Button6_Click(Nothing, Nothing)
        Assert.EndsWith("-Signed.xml", Ctl(Of TextBox)(x, "Patchuser").Text)
        Return x
    End Function

    ''' <summary>The main window (My.Forms.Form1), whose Authorization box invoiceXML's step 3 reads.</summary>
    Private Shared Function MainWindow() As Form1
        ' MyProject is not public in FatooraZatca, so its Forms property is read by reflection.
        ' This gives the default Form1, a different window from the one a test creates with New.
        Dim forms = Type.GetType("FatooraZatca.My.MyProject, FatooraZatca").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty("Form1").GetValue(forms), Form1)
    End Function

    ' Key, CSR, compliance CSID (a wrong OTP first), compliance-invoice check, production CSID and
    ' renewal; an invoice signed with the renewed certificate is then reported and a standard one
    ' cleared; bad credentials and a tampered invoice are not accepted.
    <Fact>
    Public Sub Onboarding_ThenReportingAndClearance()
        ' Every click writes its result to TextBox1, which also serves as the failure message.
        Using t = CloseDialogs(), f As New Form1
            Dim console = Ctl(Of TextBox)(f, "TextBox1")
            Ctl(Of TextBox)(f, "TaxNumber1").Text = "300000000000003"
            ' Steps one to five must run in this order: each relies on the files the previous one
            ' made in folder 64.
            For Each step1To5 In {"Button11", "Button9", "Button8", "Button7", "Button10"}
                Click(f, step1To5)
            Next
            Assert.True(File.Exists("64/publickey.bin"), console.Text)
            Assert.Matches("(?m)^SN=1-Info\|2-Info\|3-\S+", File.ReadAllText("64/csr_config.txt"))
            Dim csr = File.ReadAllText("64/taxpayer.csr")
            Assert.Contains("BEGIN CERTIFICATE REQUEST", csr)
            ' cst2 holds the CSR's ASCII text in Base64. Later it is also reused as the renewal
            ' CSR.
            Assert.Equal(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(csr)), Ctl(Of TextBox)(f, "cst2").Text)
            Click(f, "Button17")
            Assert.True(File.Exists("64/taxpayer.crt"), console.Text)

            ' A wrong OTP first, which must produce an Error text; then the gateway's accepted
            ' OTP.
            Ctl(Of TextBox)(f, "OTP2").Text = "000000"
            Click(f, "Button1")
            Assert.StartsWith("Error", console.Text)
            Ctl(Of TextBox)(f, "OTP2").Text = "123345"
            Click(f, "Button1")
            Dim compliance = JObject.Parse(console.Text)
            Click(f, "Button19")
            ' Button19 stores the decoded token as 64/cert.pem, so the next signed invoice uses
            ' the compliance certificate.
            Assert.Equal(System.Text.Encoding.ASCII.GetString(Convert.FromBase64String(compliance.Value(Of String)("binarySecurityToken"))), TestKeys.Body("64/cert.pem"))

            Using x = Signed(False)
                Ctl(Of TextBox)(f, "Authorization_COM").Text = Credentials(compliance)
                Ctl(Of TextBox)(f, "invoiceHash2").Text = Ctl(Of TextBox)(x, "TextH").Text
                Ctl(Of TextBox)(f, "uuid2").Text = Ctl(Of TextBox)(x, "UUIDte").Text
                ' The compliance check gets the signed file as Base64, together with the hash and
                ' UUID from the signing form.
                Ctl(Of TextBox)(f, "invoice2").Text = Convert.ToBase64String(File.ReadAllBytes(Ctl(Of TextBox)(x, "Patchuser").Text))
                Click(f, "Button4")
                Dim check = JObject.Parse(console.Text)
                Assert.Equal("PASS", check("validationResults").Value(Of String)("status"))
                Assert.Equal("REPORTED", check.Value(Of String)("reportingStatus"))
            End Using

            ' The production CSID request is authorised with the compliance credentials and its
            ' requestID.
            Ctl(Of TextBox)(f, "Authorization_CRYPT").Text = Credentials(compliance)
            Ctl(Of TextBox)(f, "compliance_request_id").Text = compliance.Value(Of String)("requestID")
            Click(f, "Button2")
            Dim production = JObject.Parse(console.Text)
            Assert.Equal("ISSUED", production.Value(Of String)("dispositionMessage"))
            Ctl(Of TextBox)(f, "currentPCSID").Text = Credentials(production)
            Ctl(Of TextBox)(f, "csr").Text = Ctl(Of TextBox)(f, "cst2").Text
            Ctl(Of TextBox)(f, "OTP").Text = "111111"
            ' Renewal uses OTP 111111 and the same CSR and must issue a new token.
            Click(f, "Button3")
            Dim renewed = JObject.Parse(console.Text)
            Assert.NotEqual(production.Value(Of String)("binarySecurityToken"), renewed.Value(Of String)("binarySecurityToken"))
            ' The renewed certificate replaces cert.pem before the reported and cleared invoices
            ' are signed.
            Click(f, "Button19")

            ' Credentials go into the default main window, the one invoiceXML reads, not into f.
            Ctl(Of TextBox)(MainWindow(), "Authorization").Text = Credentials(renewed)
            Using x = Signed(False)
                Click(x, "ButREP")
                Assert.Equal("Reporting API  Invoice 02 = True", Ctl(Of TextBox)(x, "TextBox1").Text)
                ' A changed secret plus a "Basic " prefix, which the gateway must refuse.
                Ctl(Of TextBox)(MainWindow(), "Authorization").Text = "Basic " & Credentials(renewed, "wrong secret")
                Click(x, "ButREP")
                Assert.EndsWith("= False", Ctl(Of TextBox)(x, "TextBox1").Text)
            End Using
            Ctl(Of TextBox)(MainWindow(), "Authorization").Text = Credentials(renewed)
            ' A standard invoice goes through clearance ("Invoice 01"); a simplified one is
            ' reported ("Invoice 02").
            Using x = Signed(True)
                Click(x, "Buttcle")
                Assert.Equal("Clearance API  Invoice 01 = True", Ctl(Of TextBox)(x, "TextBox1").Text)
                Dim signedFile = Ctl(Of TextBox)(x, "Patchuser").Text
                Dim signedText = File.ReadAllText(signedFile)
                Assert.Contains(">966.00<", signedText)
                ' The signed file is altered after signing, so the signature no longer covers its
                ' content and clearance must answer False.
                File.WriteAllText(signedFile, signedText.Replace(">966.00<", ">965.00<"))
                Click(x, "Buttcle")
                Assert.EndsWith("= False", Ctl(Of TextBox)(x, "TextBox1").Text)
            End Using
        End Using
    End Sub

    ' The compliance-invoice tab's default GUID, the reporting tab's new GUID, and the OS label.
    <Fact>
    Public Sub GuidButtons_AndOsLabel()
        Using f As New Form1
            Dim uuid2 = Ctl(Of TextBox)(f, "uuid2")
            ' The box is cleared first, so the expected GUID can only come from the button.
            uuid2.Text = ""
            Click(f, "BuuuidDF")
            Assert.Equal("16e78469-64af-406d-9cfd-895e724198f0", uuid2.Text)
            Dim before = Ctl(Of TextBox)(f, "uuid").Text
            Click(f, "GuidADD")
            Assert.NotEqual(before, Ctl(Of TextBox)(f, "uuid").Text)
            ' The new value must also parse as a GUID.
            Assert.True(Guid.TryParse(Ctl(Of TextBox)(f, "uuid").Text, Nothing))
            Click(f, "Label34")
            ' The label click writes the OS bitness to TextBox1.
            Assert.Equal("System OS = " & If(Environment.Is64BitOperatingSystem, "64", "32"), Ctl(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub
End Class
