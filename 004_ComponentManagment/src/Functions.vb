Option Strict On
Option Explicit On

Imports Component_Managment.Conction_DB


Public Class Functions

#Region "Value_Managment"
    ''' <summary>
    ''' Null and DBNull count as empty. A value whose string form parses as a decimal counts only
    ''' when it is nonzero. Other strings count when they contain a non-whitespace character, and
    ''' enumerables count when they yield an item. The numeric test runs first, so the string "0"
    ''' and "0.00" are both empty.
    ''' </summary>
    Public Shared Function Is_ValueHave(val As Object) As Boolean
        If IsNullValue(val) Then Return False

        If IsNumericValue(val) Then
            ' Reaching here means the string form parsed as a decimal. For example, 0, 0.0 and
            ' "000" all give False, while -3 gives True.
            Return Convert.ToDecimal(val) <> 0D
        End If

        If TypeOf val Is String Then
            Return Not String.IsNullOrWhiteSpace(CStr(val))
        End If

        If TypeOf val Is System.Collections.IEnumerable AndAlso Not (TypeOf val Is String) Then
            ' An empty array or list returns False. A collection holding only zeros still returns
            ' True, because only the presence of an item is checked.
            Return HasItems(CType(val, System.Collections.IEnumerable))
        End If

        ' Everything else that is not null counts as present. For example, a DateTime or the
        ' Boolean False falls through here, because neither parses as a decimal.
        Return True
    End Function

    ''' <summary>
    ''' The fallback is used whenever Is_ValueHave says empty, not only for Nothing. For example,
    ''' Nvl(0, 10) and Nvl("  ", "x") both return the second argument.
    ''' </summary>
    Public Shared Function Nvl(val As Object, vl As Object) As Object
        If Not Is_ValueHave(val) Then Return vl
        Return val
    End Function

    Public Shared Function Get_Val_By_Lungug(Val_Ar As Object, Val_EN As Object, Type_LG As String) As Object
        ' Type_LG: "ar" => Arabic, أي قيم أخرى => English
        If String.Equals(Type_LG, "ar", StringComparison.OrdinalIgnoreCase) Then
            Return Val_Ar
        Else
            Return Val_EN
        End If
    End Function

    Private Shared Function IsNullValue(val As Object) As Boolean
        ' The DBNull test lets values read straight from data rows be treated the same as Nothing.
        Return (val Is Nothing OrElse Convert.IsDBNull(val))
    End Function

    Private Shared Function IsNumericValue(val As Object) As Boolean
        If IsNullValue(val) Then Return False

        Dim t As Decimal
        ' Numeric detection works on the text produced by Convert.ToString, so both numeric types
        ' and numeric-looking strings such as "12.5" pass.
        If Decimal.TryParse(Convert.ToString(val), t) Then Return True

        Return False
    End Function

    Private Shared Function HasItems(source As System.Collections.IEnumerable) As Boolean
        If source Is Nothing Then Return False
        Dim e As System.Collections.IEnumerator = Nothing
        Try
            e = source.GetEnumerator()
            ' Only the first element is requested, so a lazy or large sequence is never fully
            ' enumerated.
            Return e.MoveNext()
        Finally
            ' The enumerator is disposed in Finally whenever it implements IDisposable, even if
            ' MoveNext throws.
            Dim d As IDisposable = TryCast(e, IDisposable)
            If d IsNot Nothing Then d.Dispose()
        End Try
    End Function
#End Region

#Region "Styling_DataGridview"
    ''' <summary>
    ''' ستايل DataGridView بحيث يبدو نظيف وعملي
    ''' </summary>
    Public Shared Sub StylingDataGridView(dgv As DataGridView)
        ' A Nothing grid is ignored without error.
        If dgv Is Nothing Then Exit Sub

        ' Suspending layout lets the many property changes below apply as one update. The Finally
        ' block guarantees ResumeLayout runs even if a setting throws.
        dgv.SuspendLayout()
        Try
            ' المظهر العام
            dgv.BackgroundColor = Color.White
            dgv.BorderStyle = BorderStyle.None
            dgv.EnableHeadersVisualStyles = False
            dgv.SelectionMode = DataGridViewSelectionMode.CellSelect ' خليه FullRowSelect لو تبي كامل الصف
            dgv.RowHeadersVisible = False
            dgv.AllowUserToResizeRows = False
            dgv.MultiSelect = False

            ' خطوط وكروت الجدول
            dgv.GridColor = Color.FromArgb(&HE6, &HE6, &HE6)
            dgv.CellBorderStyle = DataGridViewCellBorderStyle.Single
            ' Fill mode stretches the columns to the grid's width instead of sizing them to their
            ' content.
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            ' ارتفاع الصفوف والهيدر
            dgv.RowTemplate.Height = 30
            dgv.ColumnHeadersHeight = 40
            ' Disabling header resizing keeps the 40-pixel height set above fixed instead of
            ' letting it be recalculated or dragged.
            dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            ' ستايل الهيدر
            dgv.ColumnHeadersDefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.FromArgb(&HF0, &HF0, &HF0),
                .ForeColor = Color.DarkRed,
                .Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular),
                .Alignment = DataGridViewContentAlignment.MiddleCenter,
                .WrapMode = DataGridViewTriState.True
            }

            ' ستايل خلايا البيانات
            dgv.DefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.White,
                .ForeColor = Color.FromArgb(&H28, &H28, &H2D),
                .Font = New Font("Segoe UI", 9, FontStyle.Regular),
                .SelectionBackColor = Color.FromArgb(&HB4, &HD7, &HFF),
                .SelectionForeColor = Color.Black,
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            }

            ' تخطيط الصفوف المتناوبة
            dgv.AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle() With {
                .BackColor = Color.FromArgb(&HF5, &HFA, &HFF),
                .ForeColor = Color.FromArgb(&H28, &H28, &H2D),
                .SelectionBackColor = Color.FromArgb(&HB4, &HD7, &HFF),
                .SelectionForeColor = Color.Black
            }

            ' يمنع ارتفاع الصف من النص عنده
            dgv.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Finally
            dgv.ResumeLayout()
        End Try
    End Sub

#End Region

End Class
