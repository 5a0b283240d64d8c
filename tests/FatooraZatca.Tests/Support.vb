Imports System.Reflection

' The tests share the program's folders, default forms and files named by the second, so they run
' as one collection, in one order.
<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

''' <summary>
''' A secp256k1 key and a self-signed certificate for it, made once with the openssl command.
''' </summary>
Public NotInheritable Class TestKeys
    Public Shared ReadOnly Folder As String = Make()
    Public Shared ReadOnly KeyFile As String = Path.Combine(Folder, "privatekey.pem")
    Public Shared ReadOnly CertFile As String = Path.Combine(Folder, "cert.pem")

    Private Shared Function Make() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "fz-keys-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        OpenSsl(dir, "ecparam -name secp256k1 -genkey -noout -out privatekey.pem")
        OpenSsl(dir, "req -new -x509 -key privatekey.pem -subj /CN=TST-EGS/O=Test -days 2 -out cert.pem")
        OpenSsl(dir, "ec -in privatekey.pem -pubout -outform DER -out publickey.der")
        Return dir
    End Function

    Public Shared Sub OpenSsl(dir As String, args As String)
        Dim psi As New ProcessStartInfo("openssl", args) With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            Dim err = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("openssl " & args & ": " & err)
        End Using
    End Sub

    ''' <summary>The Base64 body of a PEM file.</summary>
    Public Shared Function Body(pemFile As String) As String
        Return String.Concat(File.ReadAllLines(pemFile).Where(Function(l) Not l.StartsWith("-----")))
    End Function
End Class

Public Module Ui
    Public Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>A Friend (WithEvents) member of a form, such as its file dialogs.</summary>
    Public Function Member(o As Object, name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Function Field(o As Object, type As Type, name As String) As Object
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' Answers the next showing of a file dialog with path, as a user who types the name and
    ''' presses Open/Save (Mono's dialog); cancels it when that does not close it.
    ''' </summary>
    Public Sub Answer(dialog As FileDialog, path As String)
        Dim ticks = 0
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim form = CType(Field(dialog, GetType(CommonDialog), "form"), Form)
                               If form Is Nothing OrElse Not form.Visible Then Return
                               ticks += 1
                               If ticks = 1 Then
                                   CType(Field(dialog, GetType(FileDialog), "fileNameComboBox"), ComboBox).Text = path
                                   CType(Field(dialog, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
                               Else
                                   t.Stop()
                                   form.DialogResult = DialogResult.Cancel
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Closes any message box a failing step opens, so that the test fails instead of hanging.</summary>
    Public Function CloseDialogs() As Timer
        Dim t As New Timer With {.Interval = 500}
        AddHandler t.Tick, Sub()
                               For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                   d.DialogResult = DialogResult.Cancel
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Runs act and answers the save dialog it opens with path, as a user who types the name and presses Save.</summary>
    Public Sub SaveThrough(act As Action, path As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   Dim name = AllControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                   Dim save = AllControls(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                                   If name IsNot Nothing AndAlso save IsNot Nothing Then
                                       t.Stop()
                                       name.Text = path
                                       save.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
    End Sub

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>The tag-length-value fields of a Base64 QR text.</summary>
    Public Function Tlv(qr As String) As Dictionary(Of Integer, Byte())
        Dim bytes = Convert.FromBase64String(qr)
        Dim fields As New Dictionary(Of Integer, Byte())
        Dim i = 0
        While i < bytes.Length
            fields.Add(bytes(i), bytes.Skip(i + 2).Take(bytes(i + 1)).ToArray())
            i += 2 + bytes(i + 1)
        End While
        Return fields
    End Function

    Public Function Ns(doc As XmlDocument) As XmlNamespaceManager
        Dim m As New XmlNamespaceManager(doc.NameTable)
        m.AddNamespace("i", "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")
        m.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
        m.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
        m.AddNamespace("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
        Return m
    End Function

    Public Function Texts(doc As XmlDocument, xpath As String) As String()
        Return doc.SelectNodes(xpath, Ns(doc)).Cast(Of XmlNode)().Select(Function(n) n.InnerText.Trim()).ToArray()
    End Function
End Module
