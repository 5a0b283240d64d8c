' Returns a stock-balance table from VW_Movement_Inv, optionally limited to one safe and to
' movements up to a date. The shared condetion string is reset and rebuilt on each call, then
' spliced into the SQL, and each placeholder it adds gets a matching parameter.
Imports System.Data.SqlClient

Public Class Cls_Stores_Gard
    Shared dt_Stores_Balances As DataTable
    Shared Conction_DB As New Conction_DB

    Public Shared condetion As String = String.Empty
    Public Shared Function Get_Stores_Balances(Optional Safe_no As String = "", Optional ByVal P_Date As Date = Nothing) As DataTable
        condetion = ""
        If (Not IsNothing(Safe_no)) AndAlso Safe_no.Length > 0 Then
            condetion = " and safe= @safe "
        End If


        ' Nothing for a Date is its default value, so calling without a date skips the date
        ' filter.
        If P_Date <> Nothing Then
            condetion &= " and v.date <= @date1  "
        End If
        dt_Stores_Balances = New DataTable
        Dim adapt_Stores_Balances As SqlDataAdapter
        ' The inner query sums balance per currency and price pair, and the outer query adds
        ' barcode, symbol and value totals from Currencies; for example, balance 4 at purchase
        ' price 2.5 gives Sum_Cust 10.
        Dim Sql_str As String = "select a.currency_from,c.barcode,c.symbol,a.balanc ,a.purch_price,(a.balanc *a.purch_price) Sum_Cust,a.sale_price,(a.balanc *a.sale_price) Sum_Sal from ( " &
                              "Select  v.currency_from,sum(v.balanc) balanc ,v.purch_price,v.sale_price " &
                            "From  VW_Movement_Inv v  " &
                            "where 1 = 1   " & condetion & "  group by v.currency_from,v.purch_price,v.sale_price)a,Currencies c " &
                            " where c.id=a.currency_from"
        adapt_Stores_Balances = New SqlDataAdapter(Sql_str, Conction_DB.con)
        ' Same tests as the conditions above, so @safe and @date1 are declared exactly when the SQL
        ' uses them.
        If (Not IsNothing(Safe_no)) AndAlso Safe_no.Length > 0 Then
            adapt_Stores_Balances.SelectCommand.Parameters.Add("@safe", SqlDbType.NVarChar).Value = Safe_no
        End If
        ' The date is rebuilt with 23:59:59 so movements made during the whole chosen day are
        ' included.
        If P_Date <> Nothing Then adapt_Stores_Balances.SelectCommand.Parameters.Add("@date1", SqlDbType.DateTime).Value = Convert.ToDateTime(P_Date.Year & "/" & P_Date.Month & "/" & P_Date.Day & " 23:59:59 ")
        adapt_Stores_Balances.Fill(dt_Stores_Balances)
        Return dt_Stores_Balances
    End Function
End Class
