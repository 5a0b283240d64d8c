' Exposes system configuration values as shared read-only properties. Each property reads one
' column through Get_Colum_One_Val on a single shared Conction_DB instance. Most columns come from
' System_Initialization; tax2, tax_no2 and Exchangeval come from Foundation, and Rpt_With_Tax
' comes from CFG_OPS. Nothing is cached here, so every property access calls Get_Colum_One_Val
' again. Every getter turns any exception into a default (False, "" or 0), so a failed read looks
' the same as an empty setting. Boolean flags use three rules: direct conversion, any non-empty
' value is True, or a non-empty value that is then converted.
Imports System.Data.SqlClient
Public Class Cls_Initialization
    ''' <summary>
    ''' Created once when the class is first used and shared by every property, so all reads in this
    ''' class go through this one object.
    ''' </summary>
    Private Shared Conction_DB As New Component_Managment.Conction_DB

#Region "إعدادات عامة"
    Public Shared ReadOnly Property PosRet() As Boolean
        Get
            Try
                ' The result is converted to Boolean by the language's implicit conversion. When
                ' it comes back as text, "True" or a non-zero number gives True. Text that cannot
                ' convert throws inside the Try, and the Catch returns False.
                Return Conction_DB.Get_Colum_One_Val("PosRet", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Is_Serveces_PC() As Boolean
        Get
            Try
                ' Only the length is tested, not the content. Any non-empty value, including
                ' "False" or "0", yields True, and an empty string yields False. A null result
                ' makes .Length throw, which the Catch turns into False.
                Return IIf(Conction_DB.Get_Colum_One_Val("Is_Serveces_PC", "System_Initialization", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property BackUp_Open() As Boolean
        Get
            Try
                ' Same non-empty-means-True rule as Is_Serveces_PC, so a stored "0" still returns
                ' True here.
                Return IIf(Conction_DB.Get_Colum_One_Val("BackUp_Open", "System_Initialization", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property BackUp_Close() As Boolean
        Get
            Try
                ' Same length-only rule as BackUp_Open, applied to its own column.
                Return IIf(Conction_DB.Get_Colum_One_Val("BackUp_Close", "System_Initialization", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Path_BackUp() As String
        Get
            Try
                ' Returned exactly as read. A read failure gives "", which callers cannot tell
                ' apart from an unset path.
                Return Conction_DB.Get_Colum_One_Val("Path_BackUp", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property P_Defult_Cust() As String
        Get
            Try
                ' The column is Defult_Cust, which is not the property name with its P_ prefix. If
                ' either side is renamed, any resulting exception is caught and only "" comes
                ' back.
                Return Conction_DB.Get_Colum_One_Val("Defult_Cust", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property P_Defult_Resou() As String
        Get
            Try
                ' Same pattern as P_Defult_Cust: the column is Defult_Resou, and any failure gives
                ' "".
                Return Conction_DB.Get_Colum_One_Val("Defult_Resou", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Is_OpenFrm_WithOut() As Boolean
        Get
            Try
                ' IIf is an ordinary function, so both arguments are evaluated before it runs, and
                ' the column is read twice on every access. A non-empty value is then converted to
                ' Boolean: "True" gives True and "False" gives False. Unconvertible text throws
                ' inside the Try and yields False. The later flags that repeat this expression
                ' follow the same rule.
                Return IIf(Conction_DB.Get_Colum_One_Val("Is_OpenFrm_WithOut", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("Is_OpenFrm_WithOut", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Auto_Syn_Data() As Boolean
        Get
            Try
                ' Any non-empty value gives True, as with Is_Serveces_PC. Time_Syn_Data holds the
                ' related numeric setting.
                Return IIf(Conction_DB.Get_Colum_One_Val("Auto_Syn_Data", "System_Initialization", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property CustomPrint_Inv() As Boolean
        Get
            Try
                ' Unlike Is_Serveces_PC, the content matters here. A stored "False" gives False,
                ' and an empty value gives False without any conversion.
                Return IIf(Conction_DB.Get_Colum_One_Val("CustomPrint_Inv", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("CustomPrint_Inv", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property GroupsPrintPage() As Boolean
        Get
            Try
                ' Read twice because of IIf. A stored "1" converts to True, while text such as
                ' "yes" throws and the Catch returns False.
                Return IIf(Conction_DB.Get_Colum_One_Val("GroupsPrintPage", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("GroupsPrintPage", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property GroupsPrintName() As Boolean
        Get
            Try
                ' Same two-read, non-empty-then-convert rule as GroupsPrintPage.
                Return IIf(Conction_DB.Get_Colum_One_Val("GroupsPrintName", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("GroupsPrintName", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Stop_Frm_Pymint() As Boolean
        Get
            Try
                ' Same rule as the other converted flags; an empty or null value gives False.
                Return IIf(Conction_DB.Get_Colum_One_Val("Stop_Frm_Pymint", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("Stop_Frm_Pymint", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Stop_Pos_Casher_Print() As Boolean
        Get
            Try
                ' A stored "False" gives False here, whereas the length-only flags would report
                ' True for the same text.
                Return IIf(Conction_DB.Get_Colum_One_Val("Stop_Pos_Casher_Print", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("Stop_Pos_Casher_Print", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Reset_Seqans() As Boolean
        Get
            Try
                ' Same two-read, non-empty-then-convert rule as Is_OpenFrm_WithOut.
                Return IIf(Conction_DB.Get_Colum_One_Val("Reset_Seqans", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("Reset_Seqans", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
#End Region
#Region "أرقام الأدلة العامة"
    Public Shared ReadOnly Property Acc_no_Assignment() As String
        Get
            Try
                ' No numeric conversion is applied, so an empty result means either an unset
                ' column or a failed read.
                Return Conction_DB.Get_Colum_One_Val("Acc_no_Assignment", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_no_Advances() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_no_Advances", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_no_Covenant() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_no_Covenant", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_no_Emp() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_no_Emp", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "اعدادات الظريسة"
    ''' <summary>
    ''' Same two-read, non-empty-then-convert rule as Is_OpenFrm_WithOut.
    ''' </summary>
    Public Shared ReadOnly Property Show_Tapg_Prace() As Boolean
        Get
            Try
                Return IIf(Conction_DB.Get_Colum_One_Val("Show_Tapg_Prace", "System_Initialization", "", Nothing, Nothing).Length > 0, Conction_DB.Get_Colum_One_Val("Show_Tapg_Prace", "System_Initialization", "", Nothing, Nothing), False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Tax2() As String
        Get
            Try
                ' The account code is returned as read, and any failure gives "".
                Return Conction_DB.Get_Colum_One_Val("Acc_Tax2", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Rpt_With_Tax_Inv() As Boolean
        Get
            Try
                ' Reads the Rpt_With_Tax column from System_Initialization. The Rpt_With_Tax
                ' property below reads a column of the same name from CFG_OPS, so the two can
                ' differ. Both treat any non-empty value as True.
                Return IIf(Conction_DB.Get_Colum_One_Val("Rpt_With_Tax", "System_Initialization", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property tax2() As String
        Get
            Try
                ' Read from Foundation rather than System_Initialization, as tax_no2 and
                ' Exchangeval are.
                Return Conction_DB.Get_Colum_One_Val("tax2", "Foundation", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property tax_no2() As String
        Get
            Try
                ' Same Foundation read as tax2, using its own column.
                Return Conction_DB.Get_Colum_One_Val("tax_no2", "Foundation", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Rpt_With_Tax() As Boolean
        Get
            Try
                ' CFG_OPS counterpart of Rpt_With_Tax_Inv. Any non-empty stored value gives True,
                ' and a null or failed read gives False.
                Return IIf(Conction_DB.Get_Colum_One_Val("Rpt_With_Tax", "CFG_OPS", "", Nothing, Nothing).Length > 0, True, False)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
#End Region
#Region "اعدادات الاسرع"
    Public Shared ReadOnly Property Caher_Printer() As String
        Get
            Try
                ' Returned as stored. Any failure gives "", so callers see no printer name rather
                ' than an error.
                Return Conction_DB.Get_Colum_One_Val("Caher_Printer", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Time_Syn_Data() As Decimal
        Get
            Try
                ' Convert.ToDecimal parses text with the current culture, so "1.5" gives 1.5 where
                ' the decimal separator is a period. An empty or non-numeric value throws, and the
                ' Catch returns 0. Callers therefore get 0 both for a missing setting and for a
                ' failed read.
                Return Convert.ToDecimal(Conction_DB.Get_Colum_One_Val("Time_Syn_Data", "System_Initialization", "", Nothing, Nothing))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
#End Region
    'المشتريات
#Region "ارقام الاحسابات في الفاتير"
    Public Shared ReadOnly Property Acc_Prush() As String
        Get
            Try
                ' Each account getter passes its column name as literal text, so a renamed column
                ' must be updated here by hand.
                Return Conction_DB.Get_Colum_One_Val("Acc_Prush", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Pay() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_Pay", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "ارقام الاحسابات في الضريبة"
    Public Shared ReadOnly Property Acc_Tax_Pay() As String
        Get
            Try
                ' Same string pattern as the other account getters; "" on failure.
                Return Conction_DB.Get_Colum_One_Val("Acc_Tax_Pay", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Tax_Pruch() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_Tax_Pruch", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "ارقام الاحسابات في الموظفين"
    Public Shared ReadOnly Property Acc_Descount() As String
        Get
            Try
                ' The account getters in this group all read System_Initialization directly, with
                ' no conversion.
                Return Conction_DB.Get_Colum_One_Val("Acc_Descount", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_First_Balance() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_First_Balance", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_First_Story() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_First_Story", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Salary() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_Salary", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Premium_Emp() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_Premium_Emp", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "ارقام الاحسابات في تحويل المخزون"
    Public Shared ReadOnly Property Acc_Transfer_Between_Stores() As String
        Get
            Try
                ' The column name equals the property name exactly. Any lookup error is caught and
                ' returns "".
                Return Conction_DB.Get_Colum_One_Val("Acc_Transfer_Between_Stores", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "ارقام الاحسابات في عقود المبيعات"
    Public Shared ReadOnly Property TxtAcc_Transfer_Between_Bransh() As String
        Get
            Try
                ' The property name carries a Txt prefix, and the column name it reads matches it
                ' exactly, prefix included.
                Return Conction_DB.Get_Colum_One_Val("TxtAcc_Transfer_Between_Bransh", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "ارقام الاحسابات في الاقسام "
    Public Shared ReadOnly Property Acc_Commissions_Khat() As String
        Get
            Try
                ' The column name keeps the Khat suffix, the same as the property name.
                Return Conction_DB.Get_Colum_One_Val("Acc_Commissions_Khat", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Broker_Account_Khat() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Broker_Account_Khat", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Com() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Acc_Com", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Profit_Loss() As String
        Get
            Try
                ' Same string pattern; "" on any failure.
                Return Conction_DB.Get_Colum_One_Val("Acc_Profit_Loss", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "سعر الاشتراك في العملة"
    Public Shared ReadOnly Property Exchangeval() As String
        Get
            Try
                ' Returned as a string even though it is an exchange value. Callers that need a
                ' number must convert it themselves, and the "" returned on failure will not
                ' convert.
                Return Conction_DB.Get_Colum_One_Val("Exchangeval", "Foundation", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
#Region "عدد مراتب الاكواد"
    Public Shared ReadOnly Property P_Acc_Level() As Integer
        Get
            Try
                ' The result is converted to Integer implicitly. Fractional text is rounded to the
                ' nearest even integer, so "2.5" gives 2 and "3.5" gives 4. Empty or non-numeric
                ' text throws, and the Catch returns 0.
                Return Conction_DB.Get_Colum_One_Val("Acc_Level", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property P_Dec_Round() As Integer
        Get
            Try
                ' Same Integer conversion as P_Acc_Level, so a failed read looks like a setting of
                ' zero.
                Return Conction_DB.Get_Colum_One_Val("Dec_Round", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
#End Region
#Region "أرقام الاحسابات في الاعدادات العامة "
    Public Shared ReadOnly Property Default_Inventory_Acc() As String
        Get
            Try
                ' The account getters in this group also read System_Initialization directly,
                ' using their own property name as the column name.
                Return Conction_DB.Get_Colum_One_Val("Default_Inventory_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Sales_Return_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Sales_Return_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Purchase_Return_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Purchase_Return_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Discount_Earned_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Discount_Earned_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Old_Years_Purchase_Return_Acc() As String
        Get
            Try
                ' Old_Years_Purchase_Return_Acc, Old_Years_Purchase_Sales_Acc,
                ' Old_Years_Purchase_Cost_Acc and Old_Years_Sales_Cost_Acc each read a distinct
                ' column, so their setting names must not be swapped.
                Return Conction_DB.Get_Colum_One_Val("Old_Years_Purchase_Return_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Old_Years_Purchase_Sales_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Old_Years_Purchase_Sales_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Old_Years_Purchase_Cost_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Old_Years_Purchase_Cost_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Old_Years_Sales_Cost_Acc() As String
        Get
            Try
                Return Conction_DB.Get_Colum_One_Val("Old_Years_Sales_Cost_Acc", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Shared ReadOnly Property Acc_Increase_inventory() As String
        Get
            Try
                ' Returned unchanged, with "" on failure.
                Return Conction_DB.Get_Colum_One_Val("Acc_Increase_inventory", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property Acc_Inventory_shortage() As String
        Get
            Try
                ' Like every getter in this class, this one queries the database again on each
                ' access rather than reusing an earlier value.
                Return Conction_DB.Get_Colum_One_Val("Acc_Inventory_shortage", "System_Initialization", "", Nothing, Nothing)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region


End Class
