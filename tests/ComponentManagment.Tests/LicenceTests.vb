Imports Microsoft.Win32

''' <summary>The activation form and the start-up licence check, on HKCU\RegProf.</summary>
Public Class LicenceTests
    Implements IDisposable

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts without the RegProf key.
        ' False means a missing key is not an error.
        Registry.CurrentUser.DeleteSubKeyTree("RegProf", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes whatever the test wrote, so later tests and the machine see no licence values.
        Registry.CurrentUser.DeleteSubKeyTree("RegProf", False)
    End Sub

    Private Shared Function Reg(ByVal name As String) As Object
        ' Returns Nothing when the value or the key is missing.
        Return Registry.GetValue("HKEY_CURRENT_USER\RegProf", name, Nothing)
    End Function

    Private Shared Sub SetReg(ByVal name As String, ByVal value As Object)
        ' Creates the key if it is not there yet.
        Registry.SetValue("HKEY_CURRENT_USER\RegProf", name, value)
    End Sub

    <Fact>
    Public Sub Activation_Form_Shows_Machine_Identity_And_Refuses_A_Wrong_Key()
        Using d As New Dialogs, f As New Actvations
            ' The Dialogs instance is created first so that its timer closes any message box. Show
            ' plus DoEvents lets the form's Load run without a modal loop.
            f.Show()
            Application.DoEvents()
            Assert.Equal("FinestPRO", Dialogs.Find(f, "TxtAppName").Text)
            Assert.NotEqual("", Dialogs.Find(f, "TxtKey2").Text)
            Assert.NotEqual("", Dialogs.Find(f, "TxtKey1").Text)
            For Each n In {"reg1", "reg2", "reg3", "reg4"}
                Dialogs.Find(f, n).Text = "AB12"
            Next
            DirectCast(Dialogs.Find(f, "Btn_ActiveSys"), Button).PerformClick()
            ' A wrong key shows the refusal message, leaves the result short of OK and writes
            ' nothing to the registry.
            Assert.Contains("لم يتم التفعيل", String.Join("|", d.Texts))
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
            Assert.Null(Reg("FinestPRO"))
            Assert.Null(Reg("Active_Date"))
        End Using
    End Sub

    <Fact>
    Public Sub Free_Period_Is_Written_Once_And_Passes_The_Check()
        Using d As New Dialogs, f As New Actvations
            f.Show()
            Application.DoEvents()
            Dim free = DirectCast(Dialogs.Find(f, "Button1"), Button)
            ' The free-period button writes Is_Free 1, 30 days and today's date, and after that
            ' the start-up check passes.
            free.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("1", Convert.ToString(Reg("Is_Free")))
            Assert.Equal("30", Convert.ToString(Reg("Active_Day")))
            Assert.Equal(Now.Date, Convert.ToDateTime(Reg("Active_Date")))
            Assert.True(Cls_Active.App_Is_Activation("FinestPRO"))

            ' The stored days are changed to 60. The second click must show the already-activated
            ' message and leave 60 untouched, so the free period is written only once.
            SetReg("Active_Day", 60)
            free.PerformClick()
            Assert.Contains("لقد تم تفعيلها مسبقاً", String.Join("|", d.Texts))
            Assert.Equal("60", Convert.ToString(Reg("Active_Day")))
        End Using
    End Sub

    <Fact>
    Public Sub Licence_Check_Refuses_Without_Activation_After_The_Period_And_For_A_Wrong_Code()
        ' With no values stored at all, the check fails.
        Assert.False(Cls_Active.App_Is_Activation("FinestPRO"))

        ' The period started 40 days ago and lasts 30, so 40 > 30 and the free period has run out.
        SetReg("Active_Date", Now.AddDays(-40).ToShortDateString)
        SetReg("Active_Day", 30)
        SetReg("Is_Free", 1)
        Assert.False(Cls_Active.App_Is_Activation("FinestPRO"))

        SetReg("Active_Date", Now.ToShortDateString)
        ' With the free flag off and no code, the check fails.
        SetReg("Is_Free", 0)
        Assert.False(Cls_Active.App_Is_Activation("FinestPRO"))
        ' A made-up code in the app-named value is still refused.
        SetReg("FinestPRO", "AB12-CD34-EF56-7890")
        Assert.False(Cls_Active.App_Is_Activation("FinestPRO"))
    End Sub
End Class
