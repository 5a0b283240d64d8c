' Writes invoice header rows and reads invoice settings. ClsInvoic.Save_Invoiec first rebuilds the
' shared INSERT command through Initial_Insert_Parameters_H, then fills its 27 parameters from the
' arguments, turns any remaining Nothing into NULL and runs it, optionally inside a caller's
' transaction. Cls_CFG_INVOICES exposes read-only shared properties that each fetch one
' CFG_INVOICES column through Conction_DB and convert it, falling back to False or 0 on failure.
Imports System.Data.SqlClient
Public Class ClsInvoic

    ''' <summary>
    ''' Shared command rebuilt by each Initial_Insert_Parameters_H call and then filled and run by
    ''' Save_Invoiec; the two must run in that order, since Save_Invoiec looks parameters up by name
    ''' on this object.
    ''' </summary>
    Shared com As SqlCommand
    Private Shared Conction_DB As Conction_DB = New Conction_DB
    ''' <summary>
    ''' Builds a fresh parameterized INSERT into Invoic_H; tr is ByRef but is only read here, never
    ''' replaced.
    ''' </summary>
    Private Shared Sub Initial_Insert_Parameters_H(ByRef tr As SqlTransaction)
        com = New SqlCommand
        With com
            ' The caller's transaction brings its own open connection.
            .Connection = If(tr Is Nothing, Conction_DB.con, tr.Connection)
            ' With tr Nothing no transaction is set; with one, commit or rollback stays with the
            ' caller, as nothing in this class ends it.
            .Transaction = tr
            ' Columns and @-names are listed in the same order, one parameter per column, so
            ' adding a column means adding it to both lists, to the Parameters block below and to
            ' Save_Invoiec.
            .CommandText = "INSERT INTO Invoic_H (Branch_no,Dco_no,Doc_Code,Doc_Date,Safe_no,Inv_Type,SubAcc_no,Push_Type,Amount,Acc_no_Cash,PaidUp_Cash,Acc_no_Net,PaidUp_Net,InvAllDiscount,Discount,Tax,IS_Buy,Salesman,REV_NUMBER,REV_Inv_No,Is_PraceWithTax,Details,Inv_Tax_No,Inv_Resours_ID,CarrentDate,User_no,Frm_on) " & _
                        "VALUES(@Branch_no,@Dco_no,@Doc_Code,@Doc_Date,@Safe_no,@Inv_Type,@SubAcc_no,@Push_Type,@Amount,@Acc_no_Cash,@PaidUp_Cash,@Acc_no_Net,@PaidUp_Net,@InvAllDiscount,@Discount,@Tax,@IS_Buy,@Salesman,@REV_NUMBER,@REV_Inv_No,@Is_PraceWithTax,@Details,@Inv_Tax_No,@Inv_Resours_ID,@CarrentDate,@User_no,@Frm_on)"
            .CommandType = CommandType.Text
            ' Each of the 27 parameters gets a starting value here, but Save_Invoiec assigns every
            ' one of them again before executing, so these starting values never reach the
            ' database.
            .Parameters.Add(New SqlParameter("@Branch_no", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Dco_no", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Doc_Code", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Doc_Date", SqlDbType.DateTime)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Safe_no", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Inv_Type", SqlDbType.Int)).Value = Now.Date
            .Parameters.Add(New SqlParameter("@SubAcc_no", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Push_Type", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Amount", SqlDbType.Decimal)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Acc_no_Cash", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@PaidUp_Cash", SqlDbType.Decimal)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Acc_no_Net", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@PaidUp_Net", SqlDbType.Decimal)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@InvAllDiscount", SqlDbType.Bit)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Discount", SqlDbType.Decimal)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Tax", SqlDbType.Decimal)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@IS_Buy", SqlDbType.Int)).Value = Now.Date
            .Parameters.Add(New SqlParameter("@Salesman", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@REV_NUMBER", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@REV_Inv_No", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Is_PraceWithTax", SqlDbType.Bit)).Value = DBNull.Value
            ' NVarChar parameters are added without a size, so SqlClient infers it from each
            ' assigned value.
            .Parameters.Add(New SqlParameter("@Details", SqlDbType.NVarChar)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Inv_Tax_No", SqlDbType.NVarChar)).Value = Now.Date
            .Parameters.Add(New SqlParameter("@Inv_Resours_ID", SqlDbType.NVarChar)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@CarrentDate", SqlDbType.DateTime)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@User_no", SqlDbType.Int)).Value = DBNull.Value
            .Parameters.Add(New SqlParameter("@Frm_on", SqlDbType.Int)).Value = DBNull.Value
        End With
    End Sub

    ''' <summary>
    ''' Inserts one Invoic_H row; the parameters have no declared types, so each is an Object and an
    ''' omitted optional one is Nothing. There is no Try, so conversion or SQL errors reach the
    ''' caller instead of becoming False.
    ''' </summary>
    Public Shared Function Save_Invoiec( _
ByVal Branch_no, ByVal Dco_no, ByVal Doc_Code, ByVal Doc_Date, ByVal Safe_no,
       ByVal Inv_Type, Optional ByVal SubAcc_no = Nothing, Optional ByVal Push_Type = Nothing _
      , Optional ByVal Amount = Nothing, Optional ByVal Acc_no_Cash = Nothing, Optional ByVal PaidUp_Cash = Nothing,
       Optional ByVal Acc_no_Net = Nothing, Optional ByVal PaidUp_Net = Nothing, Optional ByVal InvAllDiscount = Nothing,
       Optional ByVal Discount = Nothing, Optional ByVal Tax = Nothing _
      , Optional ByVal IS_Buy = Nothing, Optional ByVal Salesman = Nothing, Optional ByVal REV_NUMBER = Nothing,
       Optional ByVal REV_Inv_No = Nothing, Optional ByVal Is_PraceWithTax = Nothing, Optional ByVal Details = Nothing _
        , Optional ByVal Inv_Tax_No = Nothing, Optional ByVal Inv_Resours_ID = Nothing, Optional ByVal CarrentDate = Nothing, Optional ByVal User_no = Nothing, Optional ByVal Frm_on = Nothing, Optional ByRef tr = Nothing) As Boolean

        ' Must run first: it replaces com, so any values set before this call would be lost.
        Initial_Insert_Parameters_H(tr)
        With com
            .Parameters("@Branch_no").Value = Branch_no
            .Parameters("@Dco_no").Value = Dco_no
            .Parameters("@Doc_Code").Value = Doc_Code
            .Parameters("@Doc_Date").Value = Doc_Date
            ' Convert.ToInt32 turns Nothing into 0, so for the converted fields an omitted value
            ' is stored as 0 rather than NULL; for example, leaving SubAcc_no out sends 0, and a
            ' string "7" is sent as 7.
            .Parameters("@Safe_no").Value = Convert.ToInt32(Safe_no)
            .Parameters("@Inv_Type").Value = Inv_Type
            .Parameters("@SubAcc_no").Value = Convert.ToInt32(SubAcc_no)
            ' Unconverted arguments are sent as passed; an omitted one (Nothing) is sent as NULL
            ' below, since SqlClient treats a parameter left at Nothing as not supplied.
            .Parameters("@Push_Type").Value = Push_Type
            ' Same for Amount through Convert.ToDecimal: omitted gives 0, while PaidUp_Cash just
            ' below stays NULL when omitted.
            .Parameters("@Amount").Value = Convert.ToDecimal(Amount)
            .Parameters("@Acc_no_Cash").Value = Convert.ToInt32(Acc_no_Cash)
            .Parameters("@PaidUp_Cash").Value = PaidUp_Cash
            .Parameters("@Acc_no_Net").Value = Convert.ToInt32(Acc_no_Net)
            .Parameters("@PaidUp_Net").Value = PaidUp_Net
            .Parameters("@InvAllDiscount").Value = InvAllDiscount
            .Parameters("@Discount").Value = Discount
            .Parameters("@Tax").Value = Tax
            .Parameters("@IS_Buy").Value = IS_Buy
            .Parameters("@Salesman").Value = Salesman
            .Parameters("@REV_NUMBER").Value = REV_NUMBER
            .Parameters("@REV_Inv_No").Value = REV_Inv_No
            .Parameters("@Is_PraceWithTax").Value = Is_PraceWithTax
            .Parameters("@Details").Value = Details
            .Parameters("@Inv_Tax_No").Value = Inv_Tax_No
            .Parameters("@Inv_Resours_ID").Value = Inv_Resours_ID
            .Parameters("@CarrentDate").Value = CarrentDate
            ' The User_no argument is not read; the column always takes MainClass.EmpNo.
            .Parameters("@User_no").Value = MainClass.EmpNo
            .Parameters("@Frm_on").Value = Frm_on
            ' Runs after every assignment so it sees each final value; values passed as DBNull or
            ' real data are left untouched.
            For Each p As SqlParameter In .Parameters
                If p.Value Is Nothing Then p.Value = DBNull.Value
            Next
            ' With no transaction the shared connection is used as it stands; nothing in this
            ' method opens or closes it, so ExecuteNonQuery needs it open already.
            Dim i As Integer = .ExecuteNonQuery()
            ' A single-row INSERT reports 1 affected row, giving True; 0 gives False.
            Return i > 0
        End With
    End Function


End Class

''' <summary>
''' Settings class with no state of its own: every property read calls Get_Colum_One_Val on the
''' shared Conction_DB, so nothing is cached and a changed setting shows on the next read.
''' </summary>
Public Class Cls_CFG_INVOICES
    Private Shared Conction_DB As Conction_DB = New Conction_DB

    Public Shared ReadOnly Property IsTax() As Boolean
        Get
            Try
                ' IIf evaluates both branches, so the value is fetched twice per read, once for
                ' the Length test and once for the result. An empty value gives False; text
                ' Convert.ToBoolean cannot parse, such as "1", throws and the Catch returns False.
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("IsTax", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                                 Conction_DB.Get_Colum_One_Val("IsTax", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property PriceWithTax() As Boolean
        Get
            Try
                ' Follows the IsTax pattern for the PriceWithTax column; the other Boolean
                ' properties below do the same with their own column names.
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("PriceWithTax", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("PriceWithTax", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property

    Public Shared ReadOnly Property PriceWithTax_Push() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("PriceWithTax_Push", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("PriceWithTax_Push", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property PayOutStored() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("PayOutStored", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                            Conction_DB.Get_Colum_One_Val("PayOutStored", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property Is_MaregItem_Inv() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("Is_MaregItem_Inv", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("Is_MaregItem_Inv", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property WithOut_Experdate() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("WithOut_Experdate", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("WithOut_Experdate", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property IsSaleOutCost() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("IsSaleOutCost", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("IsSaleOutCost", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property

    Public Shared ReadOnly Property Inv_Types_Sale() As Integer
        Get
            Try
                ' The fetched value is converted implicitly to Integer; if that conversion or the
                ' read fails, the Catch returns 0, so 0 also stands for a missing setting.
                Return Conction_DB.Get_Colum_One_Val("Inv_Types_Sale", "CFG_INVOICES", "", Nothing, Nothing)
            Catch ex As Exception
                Return 0
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property Inv_Types_Prush() As Integer
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Inv_Types_Prush", "CFG_INVOICES", "", Nothing, Nothing)
            Catch ex As Exception
                Return 0
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property Defolt_Vat_Types() As Integer
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Defolt_Vat_Types", "CFG_INVOICES", "", Nothing, Nothing)
            Catch ex As Exception
                Return 0
            End Try
        End Get

    End Property

#Region "Export Fatora pleaes"
    Public Shared ReadOnly Property Is_Save_Syn() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("is_Save_Syn", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("is_Save_Syn", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    Public Shared ReadOnly Property Is_Auto_Syn() As Boolean
        Get
            Try
                Return Convert.ToBoolean(IIf(Conction_DB.Get_Colum_One_Val("is_Auto_Syn", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("is_Auto_Syn", "CFG_INVOICES", "", Nothing, Nothing), False))
            Catch ex As Exception
                Return False
            End Try
        End Get

    End Property
    ''' <summary>
    ''' Unlike the other Integer properties, an empty value is caught by the IIf and returns 0
    ''' without throwing; for example, a stored "15" gives 15.
    ''' </summary>
    Public Shared ReadOnly Property Mints_Auto_Syn() As Integer
        Get
            Try
                Return Convert.ToInt32(IIf(Conction_DB.Get_Colum_One_Val("Mints_Auto_Syn", "CFG_INVOICES", "", Nothing, Nothing).Length > 0, _
                                             Conction_DB.Get_Colum_One_Val("Mints_Auto_Syn", "CFG_INVOICES", "", Nothing, Nothing), 0))
            Catch ex As Exception
                Return 0
            End Try
        End Get

    End Property
#End Region


End Class
