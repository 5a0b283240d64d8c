' Builds an OpenSSL-style request configuration for a ZATCA code-signing certificate signing
' request and writes it to a text file. Callers set the public fields first, then call WriteFile
' with an environment code. WriteFile picks the certificate template from that code, reads the
' BIOS serial number through WMI, and places both, together with the fields, into the text.
Imports System.IO
Imports System.Management


Public Class Csr_Config
    Public TaxNo As String = ""
    Public BusinessCategory As String = "moh"
    Public RegisteredAddress As String = "moh"
    Public EmailAddress As String = ""
    Public Owner_Name As String = ""
    Public Comp_Name As String = ""
    ''' <summary>
    ''' Relative to the current working directory; if the 64 folder is absent, the StreamWriter
    ''' constructor throws DirectoryNotFoundException.
    ''' </summary>
    Private path As String = "64\csr_config.txt"

    Public Sub WriteFile(ByVal Type_con As Integer)
        Dim templateName As String = ""
        ' Only code 3 selects the production template; 1, 2 or any other value gives the
        ' pre-production name.
        If Type_con = 3 Then
            templateName = "ASN1:PRINTABLESTRING:ZATCA-Code-Signing"
        Else
            templateName = "ASN1:PRINTABLESTRING:PREZATCA-Code-Signing"
        End If
        Dim serialNumber As String = ""
        Dim searcher As ManagementObjectSearcher

        Try
            ' إنشاء ManagementObjectSearcher لاستعلام WMI
            searcher = New ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BIOS")

            ' الحصول على الرقم التسلسلي
            For Each obj As ManagementObject In searcher.Get()
                ' If WMI returns several BIOS objects, the last one wins.
                ' A null serial, as many virtual machines report, counts as empty.
                serialNumber = If(obj("SerialNumber")?.ToString(), "")
            Next
        Catch ex As Exception
            ' معالجة الأخطاء في حال حدوث مشكلة
            Console.WriteLine("An error occurred: " & ex.Message)
        End Try


        ' If the WMI query failed or returned nothing, serialNumber stays empty and the SN line
        ' ends in "3-"; a serial of ABC gives SN=1-Info|2-Info|3-ABC. Owner_Name, Comp_Name,
        ' RegisteredAddress and BusinessCategory are trimmed, so Nothing in any of them throws
        ' NullReferenceException, and all values go in without escaping.
        Dim content As String = "oid_section = OIDs
[OIDs]
certificateTemplateName = 1.3.6.1.4.1.311.20.2
[req]
default_bits = 2048
emailAddress = " & EmailAddress & "
req_extensions = v3_req
x509_extensions = v3_ca
prompt = no
default_md = sha 256
req_extensions = req_ext
distinguished_name = dn
[dn]
C=SA
OU=" & Owner_Name.Trim() & "
O=" & Comp_Name.Trim() & "
CN=" & Comp_Name.Trim() & "
[v3_req]
basicConstraints = CA:FALSE
keyUsage = digitalSignature, nonRepudiation, keyEncipherment
[req_ext]
certificateTemplateName = " & templateName & "
subjectAltName = dirName:alt_names
[alt_names]
SN=1-Info|2-Info|3-" & serialNumber.Trim() & "
UID=" & TaxNo & "
title=1100
registeredAddress=" & RegisteredAddress.Trim() & "
businessCategory=" & BusinessCategory.Trim()

        ' Each call overwrites the whole file rather than appending to it.
        Using writer As New StreamWriter(path)
            writer.WriteLine(content)
        End Using


    End Sub
End Class
