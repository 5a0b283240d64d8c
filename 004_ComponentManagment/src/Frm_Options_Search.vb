''' <summary>
''' Lets the user pick a date range and then confirm or cancel, closing with an OK or Cancel dialog
''' result. The start picker opens on the first day of the current month and always sets the lower
''' bound of the end picker.
''' </summary>
Public Class Frm_Options_Search

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnCansel_Click(sender As Object, e As EventArgs) Handles BtnCansel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Frm_Options_Search_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Current_Date As Date = System.DateTime.Now


        ' Built from year and month only, so a load on 17 March gives 1 March.
        Dim Month_First_Date As New Date(Current_Date.Year, Current_Date.Month, 1)

        DT_From.Value = Month_First_Date
        Dt_To.MinDate = DT_From.Value
    End Sub

    Private Sub DT_From_ValueChanged(sender As Object, e As EventArgs) Handles DT_From.ValueChanged
        ' Raising MinDate above the end picker's current value makes the DateTimePicker move that
        ' value up to the new minimum.
        Dt_To.MinDate = DT_From.Value
    End Sub

    Private Sub BtnOK_MouseEnter(sender As Object, e As EventArgs) Handles BtnOK.MouseEnter
        BtnOK.BackColor = Color.FromArgb(30, 130, 76)
    End Sub

    Private Sub BtnOK_MouseLeave(sender As Object, e As EventArgs) Handles BtnOK.MouseLeave
        BtnOK.BackColor = Color.FromArgb(38, 166, 91)
    End Sub
End Class
