' Collapses a list of restriction entries that agree on every descriptive field into single rows
' with summed debit and credit amounts, then inserts each resulting row into the Restrictions
' table with a parameterized INSERT. Creat_Restrictions always groups first through
' GroupRestrictionsByAllFields, so callers pass raw entries. It runs on the caller's connection
' and transaction when one is given, otherwise on the shared con1 connection. The command object
' is a shared field that each call replaces and reuses for every row.
Imports System.Data.SqlClient

''' <summary>
''' Each value mirrors one column of the Restrictions table; the four amount fields are what
''' grouping sums.
''' </summary>
Public Structure P_Restrictions
    Public _inv_no As Integer
    Public _doc_no As Integer
    Public _Date As Date
    Public _Notes As String
    Public _acc_no As Integer
    Public _Coins_no As Integer
    Public _Coins_rate As Decimal
    Public _sub_Acc_no As Integer
    Public _Debit_Amount As Decimal
    Public _Credit_Amount As Decimal
    Public _Debit_Equl As Decimal
    Public _Credit_Equl As Decimal
    Public _Branch_no As Integer
    Public _User_no As Integer
    Public _CurrentDate As Date
    Public _Refrence As String
    Public _doc_code As Long
    Public _Cost_id As Integer
    Public _is_Neutral As Boolean
    Public _Is_Inventory As Boolean
End Structure

Public Class Restrictions
    ''' <summary>
    ''' Shared across all calls and reassigned at the start of every Creat_Restrictions call.
    ''' </summary>
    Shared cmd As New SqlClient.SqlCommand
    Private Shared Conction_DB As New Conction_DB
    ''' <summary>
    ''' When db_con is supplied the command enlists in tr. If ExecuteNonQuery throws partway, the
    ''' rows already inserted stay unless the caller rolls back its transaction.
    ''' </summary>
    Public Shared Sub Creat_Restrictions(ByVal Rest As List(Of P_Restrictions), Optional ByRef db_con As SqlClient.SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing)
        Dim Restrictions As List(Of P_Restrictions) = GroupRestrictionsByAllFields(Rest)
        If IsNothing(db_con) = False Then
            cmd = New SqlClient.SqlCommand("INSERT INTO  Restrictions (inv_no,doc_no,date,Notes,acc_no,Coins_no,Coins_rate,sub_Acc_no,Debit_Amount,Credit_Amount,Debit_Equl,Credit_Equl,Branch_no,User_no,CurrentDate,Refrence,doc_code,Cost_id,is_Neutral,Is_Inventory) " _
                                                     & " VALUES (@inv_no,@doc_no,@date,@Notes,@acc_no,@Coins_no,@Coins_rate,@sub_Acc_no,@Debit_Amount,@Credit_Amount,@Debit_Equl,@Credit_Equl,@Branch_no,@User_no,@CurrentDate,@Refrence,@doc_code,@Cost_id,@is_Neutral,@Is_Inventory)", db_con, tr)
        Else
            cmd = New SqlClient.SqlCommand("INSERT INTO  Restrictions (inv_no,doc_no,date,Notes,acc_no,Coins_no,Coins_rate,sub_Acc_no,Debit_Amount,Credit_Amount,Debit_Equl,Credit_Equl,Branch_no,User_no,CurrentDate,Refrence,doc_code,Cost_id,is_Neutral,Is_Inventory) " _
                                                     & " VALUES (@inv_no,@doc_no,@date,@Notes,@acc_no,@Coins_no,@Coins_rate,@sub_Acc_no,@Debit_Amount,@Credit_Amount,@Debit_Equl,@Credit_Equl,@Branch_no,@User_no,@CurrentDate,@Refrence,@doc_code,@Cost_id,@is_Neutral,@Is_Inventory)", Conction_DB.con1)
            ' con1 is opened only when closed and is left open afterwards.
            If Conction_DB.con1.State = ConnectionState.Closed Then Conction_DB.con1.Open()
        End If

        For Each Res As P_Restrictions In Restrictions
            ' Parameters are cleared because the same command is reused for every grouped row, and
            ' adding the same names again would duplicate them.
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@inv_no", SqlDbType.Int).Value = Res._inv_no
            cmd.Parameters.Add("@doc_no", SqlDbType.Int).Value = Res._doc_no
            cmd.Parameters.Add("@date", SqlDbType.DateTime).Value = Res._Date
            cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = Res._Notes
            cmd.Parameters.Add("@acc_no", SqlDbType.Int).Value = Res._acc_no
            cmd.Parameters.Add("@Coins_no", SqlDbType.Int).Value = Res._Coins_no
            ' Decimal amounts and rates are sent as Float parameters.
            cmd.Parameters.Add("@Coins_rate", SqlDbType.Float).Value = Res._Coins_rate
            cmd.Parameters.Add("@sub_Acc_no", SqlDbType.Int).Value = Res._sub_Acc_no
            cmd.Parameters.Add("@Debit_Amount", SqlDbType.Float).Value = Res._Debit_Amount
            cmd.Parameters.Add("@Credit_Amount", SqlDbType.Float).Value = Res._Credit_Amount
            cmd.Parameters.Add("@Debit_Equl", SqlDbType.Float).Value = Res._Debit_Equl
            cmd.Parameters.Add("@Credit_Equl", SqlDbType.Float).Value = Res._Credit_Equl
            cmd.Parameters.Add("@Branch_no", SqlDbType.Int).Value = Res._Branch_no
            cmd.Parameters.Add("@CurrentDate", SqlDbType.DateTime).Value = Res._CurrentDate
            cmd.Parameters.Add("@User_no", SqlDbType.Int).Value = Res._User_no
            cmd.Parameters.Add("@Refrence", SqlDbType.NVarChar).Value = Res._Refrence
            cmd.Parameters.Add("@doc_code", SqlDbType.BigInt).Value = Res._doc_code
            cmd.Parameters.Add("@Cost_id", SqlDbType.Int).Value = Res._Cost_id
            ' Convert.ToString of a Boolean gives "True" or "False", never empty, so both IIf
            ' calls pass the field's own value.
            cmd.Parameters.Add("@is_Neutral", SqlDbType.Bit).Value = IIf(Convert.ToString(Res._is_Neutral).Trim <> "", Res._is_Neutral, False)
            cmd.Parameters.Add("@Is_Inventory", SqlDbType.Bit).Value = IIf(Convert.ToString(Res._Is_Inventory).Trim <> "", Res._Is_Inventory, False)
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' A Nothing or empty input returns an empty list, so Creat_Restrictions then inserts nothing.
    ''' </summary>
    Public Shared Function GroupRestrictionsByAllFields(ByVal Rest As List(Of P_Restrictions)) As List(Of P_Restrictions)
        If Rest Is Nothing OrElse Rest.Count = 0 Then
            Return New List(Of P_Restrictions)()
        End If
        ' The key is every field except the four amounts and _CurrentDate. For example, two
        ' entries identical except Debit_Amount 100 and 50 become one entry with 150. Entries that
        ' differ only in _CurrentDate also merge, and each group's _CurrentDate is set to Now.
        Dim groupedList = From r In Rest Group By r._inv_no, r._doc_no, r._Date, r._Notes, r._acc_no, r._Coins_no, r._Coins_rate, r._sub_Acc_no,
            r._Branch_no, r._User_no, r._Refrence, r._doc_code, r._Cost_id, r._is_Neutral, r._Is_Inventory
            Into Group
            Select New P_Restrictions With {._inv_no = _inv_no, ._doc_no = _doc_no, ._Date = _Date, ._Notes = _Notes, ._acc_no = _acc_no, ._Coins_no = _Coins_no, ._Coins_rate = _Coins_rate, ._sub_Acc_no = _sub_Acc_no,
                ._Debit_Amount = Group.Sum(Function(x) x._Debit_Amount), ._Credit_Amount = Group.Sum(Function(x) x._Credit_Amount), ._Debit_Equl = Group.Sum(Function(x) x._Debit_Equl), ._Credit_Equl = Group.Sum(Function(x) x._Credit_Equl),
                ._Branch_no = _Branch_no, ._User_no = _User_no, ._CurrentDate = Now, ._Refrence = _Refrence, ._doc_code = _doc_code, ._Cost_id = _Cost_id, ._is_Neutral = _is_Neutral,
                ._Is_Inventory = _Is_Inventory}

        ' LINQ to Objects keeps groups in the order each key first appears, so insert order
        ' follows the input.
        Return groupedList.ToList()
    End Function
End Class
