' Shows the ledger rows stored for one document and invoice number in a grid, then reports whether
' they balance. The constructor stores both numbers. The Load handler uses them to build a query,
' fills a DataTable through Conction_DB and binds it to the grid via the BindingSource. It then
' sums the rounded debit and credit equivalents into two text boxes and compares the totals.
Imports System.Data
Imports System.Data.SqlClient


Public Class FrmShowRestrict
    Public sql As String = String.Empty
    Public dt As New DataTable()
    Public bs As New BindingSource
    Public inv_no As Integer
    Public doc_no As Integer
    Public Conction_DB As New Conction_DB
    ''' <summary>
    ''' Load reads both numbers to filter the query, so they must be set here first.
    ''' </summary>
    Public Sub New(ByVal P_inv_no As Integer, ByVal P_doc_no As Integer)
        InitializeComponent()
        inv_no = P_inv_no
        doc_no = P_doc_no
    End Sub

    Private Sub FrmShowRestrict_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The numbers are joined into the query text as integers. Each account label is the
        ' account name, then the sub-account name if there is one, then the coin name.
        sql = "SELECT ROUND(Debit_Equl,3) Debit_Equl " & _
                            ",ROUND(Credit_Equl,3) Credit_Equl " & _
                           ",acc.AName+ (CASE WHEN   v.sub_name is null then ''else' - '+v.sub_name end) +' - '+c.Coin_Name acc_name " & _
                          ",Coins_rate " & _
                            ",ROUND(Debit_Amount,3) Debit_Amount " & _
                            ",ROUND(Credit_Amount,3) Credit_Amount " & _
                            ",r.date " & _
                            ",Notes " & _
"FROM Restrictions r INNER JOIN Accounts_Index acc ON r.acc_no = acc.Code INNER JOIN " & _
" Coins c ON r.Coins_no = c.Coin_no FULL OUTER JOIN VW_sub_Acounts v ON r.sub_Acc_no = v.sub_no " & _
"where   r.doc_no=" & doc_no.ToString() & " and r.inv_no=" & inv_no.ToString() & " "
        dt = Conction_DB.Fill_DataTable(sql)
        bs.DataSource = dt
        DGV_Serch.DataSource = bs
        ' Each loop step reads the running total back from the text, so both totals start at "0".
        TextBox1.Text = "0"
        TextBox2.Text = "0"
        For Each r As DataGridViewRow In DGV_Serch.Rows
            TextBox1.Text = Convert.ToString(Convert.ToDecimal(TextBox1.Text) + Convert.ToDecimal(r.Cells(GWDebit_Equl.Name).Value))
            TextBox2.Text = Convert.ToString(Convert.ToDecimal(TextBox2.Text) + Convert.ToDecimal(r.Cells(GWCredit_Equl.Name).Value))

        Next

        ' Totals of 150.500 and 150.500 give the first message; any difference, even 0.001, gives
        ' the second.
        If Convert.ToDecimal(TextBox1.Text) = Convert.ToDecimal(TextBox2.Text) Then
            Label4.Text = "القيد متزن"
        Else
            Label4.Text = "القيد غير متزن"
        End If
    End Sub

End Class
