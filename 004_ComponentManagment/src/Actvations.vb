''' <summary>
''' Activates the application on this machine by writing licence values under
''' HKEY_CURRENT_USER\RegProf. On load the form shows the system serial number and CPU id. The
''' activate button builds an expected four-group key from those two values through two Encrypt_pass
''' calls and compares it with the four key boxes the user filled in. The trial button instead
''' writes a 30-day period with Is_Free set to 1. Each success sets DialogResult to OK for the
''' caller.
''' </summary>
Public Class Actvations
    Dim TxtKye1 As String
    Dim TxtKye2 As String
    Dim RegFileProf As String = String.Empty
    Dim P_RegFileProf As String = String.Empty
    Dim Act As New Cls_Active
    Dim P_reg1 As String = ""
    Dim P_reg2 As String = ""
    Dim P_reg3 As String = ""
    Dim P_reg4 As String = ""
    Private Shared enc As New Encrypt_Username

    Private Sub Actvation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtAppName.Text = "FinestPRO"
        TxtKey2.Text = Cls_Active.GetSystemSerialNumber
        TxtKey1.Text = Cls_Active.GetCPUId
        ' Capping MaxDate at today keeps the chosen activation date from being in the future.
        DateTimePicker1.MaxDate = Date.Now
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ActiveSys.Click

        ' The user's key is joined with hyphens so that it has the same shape as P_RegFileProf.
        RegFileProf = reg1.Text + "-" + reg2.Text + "-" + reg3.Text + "-" + reg4.Text
        Dim str As String = Cls_Active.GetSystemSerialNumber & Cls_Active.GetCPUId
        str = enc.Encrypt_pass(str)
        str = enc.Encrypt_pass("FinestPRO" & str)
        ' The groups are cut from the end of the encrypted string, working backwards, so the
        ' string needs at least 16 characters or Substring throws. For a length of 20, P_reg1
        ' starts at index 16 and P_reg4 at index 4.
        P_reg1 = str.Substring(str.Length - 4, 4)
        P_reg2 = str.Substring(str.Length - 8, 4)
        P_reg3 = str.Substring(str.Length - 12, 4)
        P_reg4 = str.Substring(str.Length - 16, 4)
        P_RegFileProf = P_reg1 + "-" + P_reg2 + "-" + P_reg3 + "-" + P_reg4
        DateTimePicker1.CustomFormat = "dd/MM/yyyy"
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        Dim Activ_day As Object

        If CheckBox1.Checked = False Then
            Dim dt As New TimeSpan
            ' The day count is one year from today minus the picked date. For example, a date 10
            ' days back gives about 375 days, with Days dropping any fractional part.
            dt = Now.Date.AddYears(1) - DateTimePicker1.Value
            Activ_day = dt.Days
        Else
            ' With the box checked, the typed text is stored as the day count instead of the
            ' computed value.
            Activ_day = TextBox1.Text
        End If

        ' Only an exact match writes the registry values. Otherwise nothing is stored.
        If P_RegFileProf = RegFileProf Then

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "FinestPRO", RegFileProf)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Active_Date", DateTimePicker1.Value.ToShortDateString)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Active_Day", Activ_day)
            ' A value of 0 marks a keyed activation, while the trial button writes 1.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Is_Free", 0)
            MessageBox.Show("تم التفعيل بنجاح  شكرا لك", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show(" لم يتم التفعيل بالشكل الصحيح ")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The empty-string default is returned when the value is missing.
            Dim Is_Free = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", "Is_Free", "")
            ' OrElse keeps an empty value from reaching the numeric comparison. Any stored value
            ' other than 1, including 0, lets the trial run and overwrite the date and day count.
            If Convert.ToString(Is_Free).Trim().Length = 0 OrElse Is_Free <> 1 Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Active_Date", Me.DateTimePicker1.Value.ToShortDateString)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Active_Day", 30)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", "Is_Free", 1)
                MessageBox.Show("تم التفعيل الفترة المجانية... شكرا لك", "FinestPRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("لا يمكن تفعيل النسخة التجريبية ...لقد تم تفعيلها مسبقاً ")
            End If
        Catch ex As Exception
            ' This catches any failure in the block, for example a non-numeric Is_Free that cannot
            ' be compared with 1.
            MessageBox.Show(" لم يتم التفعيل بالشكل الصحيح ")
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The manual day-count box is shown only while the checkbox is ticked.
        TextBox1.Visible = CheckBox1.Checked
    End Sub
    Function sIsNumeric(ByVal s As String) As Boolean
        sIsNumeric = IsNumeric(s)
    End Function

End Class
