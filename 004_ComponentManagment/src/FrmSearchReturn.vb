''' <summary>
''' A modal picker form that filters a bound list as the user types and returns the codes of chosen
''' rows. Each keystroke rebuilds bs.Filter: a substring LIKE on the single column named by search,
''' or, when Chk_State_Char is checked, an exact-equals OR across every column in Col_Search.
''' Selected_ok reads the second grid column of rows whose GWselected cell is 1, joins the values
''' with commas into Search_Cood and closes with OK. Cancel sets Search_Cood to "0". The caller must
''' set search and Col_Search before the user types, because both filter paths read them.
''' </summary>
Public Class FrmSearchReturn
    Public sql As String = String.Empty
    Public dt As New DataTable
    Public bs As New BindingSource
    ''' <summary>
    ''' Column names for exact-match mode. If it is Nothing while the checkbox is checked, the For
    ''' Each throws, the Catch swallows it, and bs.Filter keeps its last value.
    ''' </summary>
    Public Col_Search() As String
    ''' <summary>
    ''' Column name placed before "like" in the substring filter.
    ''' </summary>
    Private _search As String = String.Empty
    Private P_Search As String = String.Empty
    ''' <summary>
    ''' Result read by the caller: comma-joined codes after OK, "0" after Cancel.
    ''' </summary>
    Private _Search_Cood As String = String.Empty
    Private _Search_Text As String = String.Empty
    Private Txtserch As String = String.Empty

    Public Property search() As String
        Get
            Return _search
        End Get
        Set(ByVal value As String)
            _search = value
        End Set
    End Property
    Public Property Search_Cood() As String
        Get
            Return _Search_Cood
        End Get
        Set(ByVal value As String)
            _Search_Cood = value
        End Set
    End Property
    Public Property Search_Text() As String
        Get
            Return _Search_Text
        End Get
        Set(ByVal value As String)
            _Search_Text = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        Txt_search.Focus()
    End Sub

    ''' <summary>
    ''' Doubles single quotes so typed text cannot end the quoted literal in a filter expression.
    ''' For example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Filter_Value(ByVal value As String) As String
        Return value.Replace("'", "''")
    End Function

    Private Sub ButSearsh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearsh.Click
        Selected_ok()
    End Sub
    ''' <summary>
    ''' Reconfigures an existing column at index i. The index must already exist in
    ''' DGV_Serch.Columns, or the indexer throws.
    ''' </summary>
    Public Sub Cell_Probrty(ByVal i As Integer, ByVal Cell_Header As String, ByVal Cell_Data_Property As String, _
                               ByVal Cell_Column_Name As String, Optional ByVal visibl As Boolean = True, _
                               Optional ByVal AutoSizeMode As DataGridViewAutoSizeColumnMode = DataGridViewAutoSizeColumnMode.Fill)

        DGV_Serch.Columns(i).HeaderText = Cell_Header
        DGV_Serch.Columns(i).DataPropertyName = Cell_Data_Property
        DGV_Serch.Columns(i).Name = Cell_Column_Name
        DGV_Serch.Columns(i).Visible = visibl
        DGV_Serch.Columns(i).AutoSizeMode = AutoSizeMode
    End Sub
    Public Sub Selected_ok()
        Try
            Dim codes As String = ""
            For Each drw As DataGridViewRow In DGV_Serch.Rows
                ' Convert.ToInt32 maps Nothing to 0 and True to 1, so a checkbox cell that was
                ' never touched counts as unselected.
                If Convert.ToInt32(drw.Cells(GWselected.Name).Value) = 1 Then
                    ' Each code gets a leading comma. Ticked rows with codes 5 and 9 build ",5,9",
                    ' and Substring(1) then yields "5,9".
                    codes = codes + "," + Convert.ToString(drw.Cells(1).Value)
                End If
            Next
            If codes.Trim.Length > 0 Then
                codes = codes.Substring(1)
            Else
                ' With nothing ticked, every row currently in the grid is returned instead.
                For Each drw1 As DataGridViewRow In DGV_Serch.Rows
                    codes = codes + "," + Convert.ToString(drw1.Cells(1).Value)
                Next
                If codes.Trim.Length > 0 Then
                    codes = codes.Substring(1)
                End If
            End If
            _Search_Cood = codes
            Me.Txt_search.Text = String.Empty
            ' Setting DialogResult on a form shown modally closes it and hands this result to the
            ' caller.
            DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub FrmSearchReturn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The text box is normally empty at load, so a filter is applied only when the text
            ' was filled in beforehand.
            If Txt_search.Text.Length > 0 Then
                bs.Filter = _search & " like '%" & Filter_Value(Txt_search.Text) & "%' "
            End If
            Txt_search.Focus()
        Catch ex As Exception
        End Try
        Label1.Text = "عدد السجلات : " & Convert.ToString(DGV_Serch.Rows.Count)
        Txt_search.Focus()
    End Sub

    Private Sub Txt_search_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_search.TextChanged
        Try
            ' Exact mode. With Col_Search {"Code","Name"} and the text 12, this builds "Code='12'
            ' OR Name='12' ".
            If Chk_State_Char.Checked Then

                P_Search = String.Empty
                For Each k_col As String In Col_Search

                    If P_Search.Length > 0 Then
                        P_Search = P_Search & " OR " & k_col & "='" & Filter_Value(Txt_search.Text) & "' "
                    Else
                        P_Search = k_col & "='" & Filter_Value(Txt_search.Text) & "' "
                    End If
                Next
                bs.Filter = P_Search
            Else
                ' Substring mode. With search "Name" and the text ab, this gives "Name like '%ab%'
                ' ". Empty text gives '%%', which matches every non-null value.
                bs.Filter = _search & " like '%" & Filter_Value(Txt_search.Text) & "%' "
            End If
            ' Recounts the grid rows after filtering. An invalid column name or a bad expression
            ' is caught silently, so the label is not updated then.
            Label1.Text = "عدد السجلات : " & Convert.ToString(DGV_Serch.Rows.Count)
        Catch ex As Exception

        Finally
            Txt_search.Focus()
        End Try
    End Sub

    Private Sub Txt_search_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_search.Enter
        Txt_search.ForeColor = Color.Black
    End Sub

    Private Sub DGV_Serch_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGV_Serch.DoubleClick
        Selected_ok()
    End Sub

    Private Sub ButCansel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCansel.Click
        ' "0" is the value the caller sees as "nothing chosen".
        _Search_Cood = "0"
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Txt_search_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_search.Leave
        ' Greys the empty box on leave; the Enter handler turns it black again.
        If Txt_search.Text = "" Then
            Txt_search.ForeColor = Color.Silver
        End If
    End Sub

    Private Sub DGV_Serch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_Serch.KeyDown
        ' Enter confirms the selection, and arrow keys stay in the grid for navigation. Any other
        ' key sends focus back to the text box, so typing continues the search.
        If e.KeyValue = Keys.Enter Then
            Selected_ok()
        ElseIf e.KeyValue = Keys.Up Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.Left Or e.KeyValue = Keys.Right Then

        Else
            Txt_search.Focus()
        End If
    End Sub

    Private Sub Chk_State_Char_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_State_Char.CheckedChanged
        Try
            ' Same filter building as TextChanged, so toggling the mode applies at once without
            ' new typing.
            If Chk_State_Char.Checked Then

                P_Search = String.Empty
                For Each k_col As String In Col_Search

                    If P_Search.Length > 0 Then
                        P_Search = P_Search & " OR " & k_col & "='" & Filter_Value(Txt_search.Text) & "' "
                    Else
                        P_Search = k_col & "='" & Filter_Value(Txt_search.Text) & "' "
                    End If
                Next
                bs.Filter = P_Search
            Else
                bs.Filter = _search & " like '%" & Filter_Value(Txt_search.Text) & "%' "
            End If
            Label1.Text = "عدد السجلات : " & Convert.ToString(DGV_Serch.Rows.Count)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Txt_search_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_search.KeyDown
        ' Arrow keys hand focus to the grid and select the first row, so the user can move from
        ' typing to choosing.
        If e.KeyValue = Keys.Left Or e.KeyValue = Keys.Right Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.Down Then
            Me.DGV_Serch.Focus()
            Me.DGV_Serch.Select()
            If Me.DGV_Serch.Rows.Count > 0 Then
                Me.DGV_Serch.Rows(0).Selected = True
            End If
        End If
    End Sub

    Private Sub DGV_Serch_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Serch.CellClick
        ' Only clicks in the GWselected column toggle it between 0 and 1. A cell still holding
        ' Nothing converts to 0, so its first click sets it to 1.
        If DGV_Serch.CurrentCell.ColumnIndex.Equals(DGV_Serch.Columns(Me.GWselected.Name).Index) Then

            If Convert.ToInt32(DGV_Serch.CurrentRow.Cells(GWselected.Name).Value) = 0 Then
                DGV_Serch.CurrentRow.Cells(GWselected.Name).Value = 1

            Else
                DGV_Serch.CurrentRow.Cells(GWselected.Name).Value = 0

            End If

        End If
    End Sub
End Class
