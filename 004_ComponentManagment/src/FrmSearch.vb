''' <summary>
''' Modal picker that shows rows through a BindingSource in a grid, narrows them as the user types,
''' and hands back the chosen row. The caller sets up the grid columns with Cell_Probrty, names the
''' filter column in search and the exact-match columns in Col_Search, then shows the form as a
''' dialog. Typing builds a LIKE filter on bs, the check box swaps in an exact-match filter, and the
''' count label follows the visible rows. Selected_ok or the cancel button sets DialogResult, which
''' closes the form.
''' </summary>
Public Class FrmSearch
    Public sql As String = String.Empty
    Public dt As New DataTable
    ''' <summary>
    ''' Every filter is applied to this, so it takes effect only if the list behind it supports
    ''' filtering, as a DataTable's view does.
    ''' </summary>
    Public bs As New BindingSource
    ''' <summary>
    ''' Columns compared for equality when the check box is ticked; if it is Nothing then, the loop
    ''' throws, the handler swallows the error and the filter stays as it was.
    ''' </summary>
    Public Col_Search As String()
    ''' <summary>
    ''' Column name on the left of the LIKE filters; TextChanged reads it through its backing field
    ''' _search, so both always hold the same value.
    ''' </summary>
    Public Property search As String = String.Empty
    Private P_Search As String = String.Empty
    ''' <summary>
    ''' Set by Selected_ok to the grid's current row; cancel leaves it as it was.
    ''' </summary>
    Public Curent_Row As DataGridViewRow
    ''' <summary>
    ''' While true, KeyPress replaces the box text with the typed key instead of appending it; the
    ''' first key press or the first mouse hover over the grid clears it.
    ''' </summary>
    Private suppressTxtSearchLeave As Boolean = True

    Public Sub New()
        Me.bs = New BindingSource
        InitializeComponent()
        ' Reading Handle gives the grid its window before any binding, so the columns the caller
        ' sets up before ShowDialog are not generated again when the form is shown (Mono does that).
        Dim h As IntPtr = Me.DGV_Serch.Handle
        ' The grid shows whatever bs exposes, so setting bs.Filter is all it takes to narrow the
        ' rows.
        Me.DGV_Serch.DataSource = bs
    End Sub

    Private Sub FrmSearch_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Set again here because Shown comes after Load, so text the caller placed in the box
            ' is replaced by the user's first key.
            suppressTxtSearchLeave = True                    ' لتفعيل منع الانتقال الأول

            Me.Activate()                                    ' نشط النافذة
            Me.ActiveControl = Me.Txt_search                  ' حدد عنصر التحكم النشط
            Me.Txt_search.Enabled = True

            ' Queued on the message loop, so focus and caret placement run after Shown returns and
            ' the form is on screen.
            Me.BeginInvoke(New Action(Sub()                  ' شغّل لاحقًا (بعد الشاشة)
                                          Txt_search.Focus()
                                          Txt_search.Select()
                                          Txt_search.SelectionStart = Txt_search.Text.Length
                                      End Sub))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButSearsh_Click(sender As Object, e As EventArgs) Handles ButSearsh.Click
        Selected_ok()
    End Sub

    ''' <summary>
    ''' Column i must already exist, since Columns(i) throws for an out-of-range index;
    ''' DataPropertyName ties the column to a field of the bound list.
    ''' </summary>
    Public Sub Cell_Probrty(ByVal i As Integer,
                     ByVal Cell_Header As String,
                     ByVal Cell_Data_Property As String,
                     ByVal Cell_Column_Name As String,
                     Optional ByVal visibl As Boolean = True,
                     Optional ByVal AutoSizeMode As DataGridViewAutoSizeColumnMode = DataGridViewAutoSizeColumnMode.Fill)
        Me.DGV_Serch.Columns(i).HeaderText = Cell_Header
        Me.DGV_Serch.Columns(i).DataPropertyName = Cell_Data_Property
        Me.DGV_Serch.Columns(i).Name = Cell_Column_Name
        Me.DGV_Serch.Columns(i).Visible = visibl
        Me.DGV_Serch.Columns(i).AutoSizeMode = AutoSizeMode
    End Sub

    ''' <summary>
    ''' With an empty grid nothing happens and the dialog stays open.
    ''' </summary>
    Public Sub Selected_ok()
        Try
            If DGV_Serch.Rows.Count > 0 Then
                Curent_Row = DGV_Serch.CurrentRow
                ' The first cell, visible or not, becomes Search_Cood; a Nothing or DBNull value
                ' becomes an empty string.
                _Search_Cood = Convert.ToString(DGV_Serch.CurrentRow.Cells(0).Value)
                ' On a modal form this closes it and makes ShowDialog return OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            ' Reached, for example, when rows exist but no cell is current, so CurrentRow is
            ' Nothing.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub FrmSearch_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            suppressTxtSearchLeave = True
            If Txt_search.Text.Length > 0 Then
                ' Quotes are doubled to keep the filter well formed: search Name and text O'Hara
                ' give Name like '%O''Hara%'.
                bs.Filter = search & " like '%" & Txt_search.Text.Replace("'", "''") & "%' "
            End If
            Label1.Text = "عدد السجلات : " & Convert.ToString(DGV_Serch.Rows.Count)
            Me.ActiveControl = Txt_search
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Every '+'-separated term must appear in the search column for a row to stay.
    ''' </summary>
    Private Sub Txt_search_TextChanged(sender As Object, e As EventArgs) Handles Txt_search.TextChanged
        Try
            Dim Key As String = Txt_search.Text.Trim()

            If String.IsNullOrEmpty(Key) Then
                bs.Filter = ""
                Exit Sub
            End If
            ' Doubles single quotes and wraps [ and ] in brackets, the escape form for LIKE
            ' patterns in a DataColumn expression: a[1] becomes a[[]1[]].
            Dim Escape As Func(Of String, String) =
                Function(txt As String) String.Concat(txt.Replace("'", "''").Select(Function(c) If(c = "["c OrElse c = "]"c, "[" & c & "]", CStr(c))))

            ' دعم أكثر من كلمة بصيغة: كلمة1 + كلمة2
            Dim Terms() As String = Key.Split(New Char() {"+"c}, StringSplitOptions.RemoveEmptyEntries)

            Dim sb As New Text.StringBuilder()

            For i As Integer = 0 To Terms.Length - 1

                Dim term As String = Escape(Terms(i).Trim())

                ' A term made only of spaces is skipped: "a +  " splits into "a " and "  ", so
                ' only a is tested.
                If String.IsNullOrEmpty(term) Then Continue For

                If i > 0 Then
                    sb.Append(" AND ")
                End If

                ' Search Name and text "red + big" give (Name LIKE '%red%') AND (Name LIKE
                ' '%big%').
                sb.AppendFormat("({0} LIKE '%{1}%')", _search, term)
            Next

            bs.Filter = sb.ToString()
            Label1.Text = "عدد السجلات : " & DGV_Serch.Rows.Count.ToString()

        Catch ex As Exception
            ' A filter that bs cannot parse lands here and is cleared, so the grid shows every
            ' row.
            bs.Filter = ""
        End Try
    End Sub

    Private Sub Txt_search_Enter(sender As Object, e As EventArgs) Handles Txt_search.Enter
        Txt_search.ForeColor = Color.Black
    End Sub

    Private Sub DGV_Serch_DoubleClick(sender As Object, e As EventArgs) Handles DGV_Serch.DoubleClick
        Selected_ok()
    End Sub

    Private Sub ButCansel_Click(sender As Object, e As EventArgs) Handles ButCansel.Click
        ' Cancel sets Search_Cood to "0".
        _Search_Cood = "0"
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Enter confirms, the four arrows keep navigating the grid, and any other key sends focus back
    ''' to the box so typing continues there.
    ''' </summary>
    Private Sub DGV_Serch_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV_Serch.KeyDown
        If e.KeyValue = Keys.Enter Then
            Selected_ok()
        ElseIf e.KeyValue = Keys.Up OrElse e.KeyValue = Keys.Down OrElse e.KeyValue = Keys.Left Then
            Exit Sub
        ElseIf e.KeyValue = Keys.Right Then
            Exit Sub
        Else
            Txt_search.Focus()
        End If
    End Sub

    Public Property Search_Cood As String = String.Empty
    Public Property Search_Text As String = String.Empty

    ''' <summary>
    ''' Ticked, a row stays if any Col_Search column equals the text, e.g. Code='12' OR Name='12';
    ''' unticked, a single LIKE on search is used, without the '+' splitting that TextChanged does.
    ''' </summary>
    Private Sub Chk_State_Char_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_State_Char.CheckedChanged
        Try
            If Chk_State_Char.Checked = True Then
                P_Search = String.Empty
                For Each n In Col_Search
                    If P_Search.Length > 0 Then
                        P_Search &= " OR " & n & "='" & Txt_search.Text.Replace("'", "''") & "' "
                    Else
                        P_Search = n & "='" & Txt_search.Text.Replace("'", "''") & "' "
                    End If
                Next
                bs.Filter = P_Search
            Else
                bs.Filter = search & " like '%" & Txt_search.Text.Replace("'", "''") & "%' "
            End If
            Label1.Text = "عدد السجلات : " & Convert.ToString(DGV_Serch.Rows.Count)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Down in the box moves to the first row, in the leftmost displayed column.
    ''' </summary>
    Private Sub Txt_search_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_search.KeyDown
        If e.KeyCode = Keys.Down Then
            If DGV_Serch.Rows.Count > 0 Then
                e.Handled = True
                DGV_Serch.Focus()
                Try
                    DGV_Serch.CurrentCell = DGV_Serch.Rows(0).Cells(Me.DGV_Serch.FirstDisplayedScrollingColumnIndex())
                Catch
                    ' Fallback when no current cell can be set, e.g. when no column is displayed
                    ' and the index is -1.
                    DGV_Serch.Rows(0).Selected = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Form-level handler that makes sure some row is selected whenever Up or Down is pressed.
    ''' </summary>
    Private Sub FrmSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
            ' لو ما فيه صف محدد
            If DGV_Serch.SelectedRows.Count <= 0 AndAlso DGV_Serch.Rows.Count > 0 Then
                DGV_Serch.Rows(0).Selected = True
            End If

            ' إذا المستخدم يكتب داخل نص البحث ويضغط تحت/فوق
            If Txt_search.Focused AndAlso DGV_Serch.Rows.Count > 0 Then
                ' اختر أول صف في الجدول وركّز عليه
                DGV_Serch.Rows(0).Selected = True
                ' Scrolling to row 0 after the focus change keeps the selected first row in view.
                DGV_Serch.Focus()
                ' نخلي الرؤية ثابتة على أعلى صف
                DGV_Serch.FirstDisplayedScrollingRowIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first hover over the grid clears the flag and pulls focus back to the box, so a later
    ''' first key appends to the text instead of replacing it.
    ''' </summary>
    Private Sub DGV_Serch_MouseHover(sender As Object, e As EventArgs) Handles DGV_Serch.MouseHover
        If suppressTxtSearchLeave Then
            suppressTxtSearchLeave = False

            Me.Activate()                                    ' نشط النافذة
            Me.ActiveControl = Me.Txt_search                  ' حدد عنصر التحكم النشط
            Me.Txt_search.Enabled = True

            Me.BeginInvoke(New Action(Sub()                  ' شغّل لاحقًا (بعد الشاشة)
                                          Txt_search.Focus()
                                          Txt_search.Select()
                                          Txt_search.SelectionStart = Txt_search.Text.Length
                                      End Sub))
        End If
    End Sub

    Private Sub FrmSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If suppressTxtSearchLeave Then
            suppressTxtSearchLeave = False
            ' KeyPreview sends the first key press here and it replaces the box text; the key is
            ' then handled, so the box does not add it again, and the flag is cleared, so later
            ' keys are left alone.
            Txt_search.Text = e.KeyChar
            e.Handled = True

            Me.Activate()                                    ' نشط النافذة
            Me.ActiveControl = Me.Txt_search                  ' حدد عنصر التحكم النشط
            Me.Txt_search.Enabled = True

            ' Runs after the text was replaced, so the caret lands after the new character.
            Me.BeginInvoke(New Action(Sub()                  ' شغّل لاحقًا (بعد الشاشة)
                                          Txt_search.Focus()
                                          Txt_search.Select()
                                          Txt_search.SelectionStart = Txt_search.Text.Length
                                      End Sub))
        End If
    End Sub

End Class
