' Shared helpers for item lookup, pricing and form binding in a Windows Forms program, with every
' query going through one shared Conction_DB instance. Item rows from VW_ALL_Items_vw are cached
' in a shared DataTable. The barcode and item-id lookups fill that cache on first use or when it
' is empty, so callers see a snapshot until Get_Currencies_All runs again. The is_mezan barcode
' helpers split a scanned code into an item barcode and a quantity, checking the item's is_mezan
' flag in VW_ALL_Items. Price updates write Currencies and then reprice every curr_units row,
' passing the caller's optional connection and transaction to each write. The remaining members
' read per-user safe, stock, box and bank ids, split prices into net and tax, copy grid rows and
' bind combo boxes.
Imports System.Data.SqlClient

Public Class ClsFunctions

    ''' <summary>
    ''' Single shared database helper used by every query and write in the class.
    ''' </summary>
    Private Shared Conction_DB As New Conction_DB
    Public Shared Function Get_MacAddress() As String
        'declare a NetworkInterface array and set it to the NICs information 
        Dim nics As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        ' Returns the address of whichever adapter GetAllNetworkInterfaces lists first, formatted
        ' as hex digits with no separators.
        Return nics(0).GetPhysicalAddress.ToString
    End Function

    ''' <summary>
    ''' Shared cache of item rows, filled by Get_Currencies_All and read by both lookup functions,
    ''' so one load serves every caller until it is replaced.
    ''' </summary>
    Private Shared dt_Currencies_All As DataTable
    Private Shared dt_Unis_Items As DataTable

    ''' <summary>
    ''' Scratch values for Update_New_Price_Items; they are shared and are overwritten on each call.
    ''' </summary>
    Private Shared Items_Counts As Decimal = 0
    Private Shared P_purch_price As Decimal = 0
    Private Shared P_sale_price As Decimal = 0

    <System.ComponentModel.Description(" ")> _
   <System.ComponentModel.Category("Custom")> _
   <System.ComponentModel.Browsable(True)> _
    Public Property [Text]() As DataTable
        Get
            Return dt_Currencies_All
        End Get
        Set(ByVal value As DataTable)
            dt_Currencies_All = value
        End Set
    End Property
    Public Shared Property P_Currencies_All As DataTable
        Get
            Return dt_Currencies_All
        End Get
        Set(value As DataTable)
            dt_Currencies_All = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the cache with rows whose Active is 0 or null. Call it again to pick up item
    ''' changes, because the lookups reload only when the cache is missing or empty.
    ''' </summary>
    Public Shared Sub Get_Currencies_All()
        dt_Currencies_All = New DataTable
        Dim Str As String = "select * from VW_ALL_Items_vw where (Active=0 or Active is null)"

        dt_Currencies_All = Conction_DB.Fill_DataTable_1(Str)

    End Sub

    Public Shared Function Get_Currencies_By_Barcode(barcod As String, Optional Unit_no As String = "", Optional is_serveces As Boolean = True) As DataRow

        Try
            Try
                ' When the cache was never loaded, the Rows access throws and the Catch loads it,
                ' so both an unloaded and an empty cache trigger a load.
                If dt_Currencies_All.Rows.Count <= 0 Then
                    Get_Currencies_All()
                End If
            Catch ex As Exception
                Get_Currencies_All()
            End Try

            ' With is_serveces True, the Is_Serveces column is not checked at all. Only the False
            ' branch filters, keeping rows whose flag converts to False.
            If is_serveces Then
                If barcod IsNot Nothing And barcod <> "" Then
                    Dim element_List As New List(Of DataRow)
                    ' Both sides are trimmed before comparing, so " 123 " matches "123". With a
                    ' unit, the row must match both barcode and id_Unit; without one, the first
                    ' row for the barcode in any unit is returned.
                    If Unit_no.Length > 0 Then
                        element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("barcode").ToString.Trim = barcod.Trim AndAlso r("id_Unit").ToString.Trim = Unit_no.Trim).ToList
                        If element_List.Count > 0 Then
                            Return element_List(0)
                        End If
                    Else
                        element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("barcode").ToString.Trim = barcod.Trim).ToList
                        If element_List.Count > 0 Then
                            Return element_List(0)
                        End If
                    End If


                End If

            Else
                If barcod IsNot Nothing And barcod <> "" Then
                    Dim element_List As New List(Of DataRow)
                    If Unit_no.Length > 0 Then
                        element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("barcode").ToString.Trim = barcod.Trim AndAlso r("id_Unit").ToString.Trim = Unit_no.Trim AndAlso Convert.ToBoolean(r("Is_Serveces")) = is_serveces).ToList
                        If element_List.Count > 0 Then
                            Return element_List(0)
                        End If
                    Else
                        element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("barcode").ToString.Trim = barcod.Trim AndAlso Convert.ToBoolean(r("Is_Serveces")) = is_serveces).ToList
                        If element_List.Count > 0 Then
                            Return element_List(0)
                        End If
                    End If


                End If

            End If

            ' Reached when the barcode is empty or no row matches. Any error while filtering, such
            ' as a DBNull Is_Serveces value failing Convert.ToBoolean, also yields Nothing.
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function Get_Currencies_By_item_id(item_id As String, Optional Unit_no As String = "") As DataRow
        Try
            ' Unlike the barcode lookup, this checks for Nothing directly before loading.
            If dt_Currencies_All Is Nothing OrElse dt_Currencies_All.Rows.Count <= 0 Then
                Get_Currencies_All()
            End If


            If item_id IsNot Nothing And item_id <> "" Then
                Dim element_List As New List(Of DataRow)
                ' Matching on item_id alone returns the first cached row for that item, whichever
                ' unit it is in.
                If Unit_no.Length > 0 Then
                    element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("item_id").ToString.Trim = item_id.Trim AndAlso r("id_Unit").ToString.Trim = Unit_no.Trim).ToList
                    If element_List.Count > 0 Then
                        Return element_List(0)
                    End If
                Else
                    element_List = dt_Currencies_All.Rows.Cast(Of DataRow)().Select(Function(r) r).Where(Function(r) r("item_id").ToString.Trim = item_id.Trim).ToList
                    If element_List.Count > 0 Then
                        Return element_List(0)
                    End If
                End If
            End If


            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Returns True and fills P_barcod and P_Count only when the leading part of the code is an
    ''' item flagged is_mezan. Otherwise it sets P_barcod to the whole code and P_Count to 1, then
    ''' returns False.
    ''' </summary>
    Public Shared Function Barcode_Mezan(barcod As String, ByRef P_barcod As String, ByRef P_Count As Decimal) As Boolean
        Dim ret As Boolean = False
        Dim Str As String = String.Empty

        Try
            ' The last 6 characters hold the quantity; a barcode shorter than 6 characters throws
            ' here and is taken as a plain barcode below.
            Dim P_Barcod_Input As String = barcod.Substring(0, barcod.Length - 6)
            ret = Convert.ToBoolean(Conction_DB.Get_Colum_One_Val(" is_mezan ", " VW_ALL_Items", "   barcode='" + P_Barcod_Input.Replace("'", "''") + "'"))
            If ret Then
                ' Example: "2001234001500" gives item "2001234" and remainder "001500". The last
                ' character is dropped to leave "00150", and 150 / 1000 gives a count of 0.15.
                Str = barcod.Substring(P_Barcod_Input.Length)
                Str = Str.Substring(0, Str.Length - 1)
                Str = Convert.ToString(Convert.ToDecimal(Str) / 1000)

                P_barcod = P_Barcod_Input
                P_Count = Convert.ToDecimal(Str)

                Return True
            End If
        Catch ex As Exception

        End Try
        ' Errors such as a non-numeric quantity part also fall through to here, so the scan is
        ' treated as a plain barcode with quantity 1.
        P_barcod = barcod
        P_Count = 1
        Return False
    End Function

    ''' <summary>
    ''' Checks the code exactly as given, not with a quantity suffix removed, so pass the item
    ''' barcode itself rather than a scanned code that carries a quantity.
    ''' </summary>
    Public Shared Function IS_Barcode_Mezan(barcod As String) As Boolean
        Dim ret As Boolean = False
        Try
            ret = Convert.ToBoolean(Conction_DB.Get_Colum_One_Val(" is_mezan ", " VW_ALL_Items", "   barcode='" + barcod.Replace("'", "''") + "'"))
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Uses the same split and rule as Barcode_Mezan but returns only the quantity, and returns 1
    ''' when the item is not flagged or the code cannot be parsed.
    ''' </summary>
    Public Shared Function GetCount_Barcode_Mezan(barcod As String) As Decimal
        Try

            Dim ret As Boolean = False
            Dim Str As String = String.Empty
            Dim P_Barcod_Input As String = barcod.Substring(0, barcod.Length - 6)
            ret = Convert.ToBoolean(Conction_DB.Get_Colum_One_Val(" is_mezan ", " VW_ALL_Items", "   barcode='" + P_Barcod_Input.Replace("'", "''") + "'"))
            If ret Then
                Str = barcod.Substring(P_Barcod_Input.Length)
                Str = Str.Substring(0, Str.Length - 1)
                Str = Convert.ToString(Convert.ToDecimal(Str) / 1000)
                Return Convert.ToDecimal(Str)
            End If

        Catch ex As Exception

        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any embedded quote, so ab'c becomes 'ab''c'.
    ''' </summary>
    Private Shared Function Sql_Text(value As String) As String
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Both branches end by pricing every curr_units row of the item as base price times perc; they
    ''' differ only in how the base price is found.
    ''' </summary>
    Public Shared Function Update_New_Price_Items(Item_no As String, Unit_no As String, purch_price As Decimal, sale_price As Decimal, Optional ByRef db_con As SqlConnection = Nothing, Optional ByRef tr As SqlTransaction = Nothing) As Boolean
        Try
            ' When a Currencies row exists for this id and unit, the given prices are used
            ' directly as the base prices.
            If Convert.ToDecimal(Conction_DB.Get_Colum_Count("id", "Currencies", " id=" + Sql_Text(Item_no) + " and unit=" + Sql_Text(Unit_no))) > 0 Then


                '  تحديث سعر الصنف الاصلى 
                Conction_DB.OprationDB("update Currencies set purch_price=" & purch_price & ", sale_price=" & sale_price & " where  id=" & Sql_Text(Item_no) & " and unit=" & Sql_Text(Unit_no), db_con, tr)

                '  تحديث الوحدات الاخرى للصنف 
                dt_Unis_Items = New DataTable
                dt_Unis_Items = Conction_DB.Fill_DataTable("select perc,unit from curr_units where curr=" & Sql_Text(Item_no))
                For Each R1 As DataRow In dt_Unis_Items.Rows
                    Items_Counts = Convert.ToDecimal(R1.Item("perc"))
                    ' Example: a base purchase price of 10 and a unit with perc 12 give purch 120
                    ' for that unit.
                    Conction_DB.OprationDB("update curr_units set purch=" & purch_price * Items_Counts & " ,sale=" & sale_price * Items_Counts & " where  curr=" & Sql_Text(Item_no) & " and unit=" & Convert.ToString(R1.Item(1)) & " ", db_con, tr)
                Next
                Return True
            Else
                dt_Unis_Items = New DataTable
                P_purch_price = 0
                P_sale_price = 0

                ' Otherwise the given prices belong to a secondary unit, and its perc converts
                ' them back to base prices: 120 with perc 12 gives 10. If several rows match, the
                ' last one wins; if none match, both base prices stay 0 and 0 is written.
                dt_Unis_Items = Conction_DB.Fill_DataTable("select * from curr_units where curr=" + Sql_Text(Item_no) + " and unit=" + Sql_Text(Unit_no))
                For Each R1 As DataRow In dt_Unis_Items.Rows
                    Items_Counts = Convert.ToDecimal(R1.Item("perc"))
                    P_purch_price = Math.Round(purch_price / Items_Counts, 4)
                    P_sale_price = Math.Round(sale_price / Items_Counts, 4)
                Next
                ' تحديث سعر الصنف الاصل
                Conction_DB.OprationDB("update Currencies set purch_price=" & P_purch_price & ", sale_price=" & P_sale_price & " where  id=" & Sql_Text(Item_no), db_con, tr)

                ' تحديث سعر الصنف في الوحدات الاخري
                dt_Unis_Items = New DataTable
                dt_Unis_Items = Conction_DB.Fill_DataTable("select perc,unit from curr_units where curr=" & Sql_Text(Item_no))
                For Each R1 As DataRow In dt_Unis_Items.Rows
                    Items_Counts = Convert.ToDecimal(R1.Item("perc"))
                    Conction_DB.OprationDB("update curr_units set purch=" & P_purch_price * Items_Counts & ", sale=" & P_sale_price * Items_Counts & " where  curr=" + Sql_Text(Item_no) & " and unit=" & Convert.ToString(R1.Item(1)), db_con, tr)
                Next

            End If
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function


#Region "Safe_Emp"

    ''' <summary>
    ''' Each lookup in this region returns an empty string on any error, so callers must treat "" as
    ''' no assignment.
    ''' </summary>
    Public Shared ReadOnly Property Safe_Emp() As String
        Get
            Try
                ' Matches the logged-in user by Users.id only, with no branch filter.
                Return Conction_DB.Get_Colum_One_Val("safe_id", "Safe_Emps", "emp_id=(select u.emp from Users u where id=" & MainClass.UserID & ")")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property Stock_Emp() As String
        Get
            Try
                ' Restricted to employees of MainClass.BranchNo; the subquery compares e.id, the
                ' employee id, with MainClass.UserID.
                Return Conction_DB.Get_Colum_One_Val("stock_id", "Stock_Emps", "emp_id=(select u.emp from Users u,Employees e where u.emp=e.id and e.branch_no=" & MainClass.BranchNo & " and e.id=" & MainClass.UserID & ")")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property Box_Emp() As String
        Get
            Try
                Dim P_return As String

                ' Reads the sub_no of the stock assigned to the user rather than the stock id that
                ' Stock_Emp returns.
                P_return = Conction_DB.Get_Colum_One_Val("s.sub_no", "Stock_Emps se ,Stocks s", " s.id=se.stock_id and emp_id=(select u.emp from Users u,Employees e where u.emp=e.id and e.branch_no=" & MainClass.BranchNo & " and e.id=" & MainClass.UserID & ")")
                ' An empty result shows an error dialog before returning "", so reading this
                ' property can block on a message box.
                If Not Functions.Is_ValueHave(P_return) Then
                    MessageBox.Show("المستخدم ليس لديه صلاحية على الصناديق", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return ""
                End If
                Return P_return
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property Bank_Emp() As String
        Get
            Try
                ' Joins Bank_User to Banks and returns the bank's sub_no for the user within the
                ' current branch.
                Return Conction_DB.Get_Colum_One_Val("s.sub_no", "Bank_User se ,Banks s", " s.id=se.Bank_no and User_no=(select u.emp from Users u,Employees e where u.emp=e.id and e.branch_no=" & MainClass.BranchNo & " and e.id=" & MainClass.UserID & ") ")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Copies cells 0 through Count_Cell inclusive, so pass the last column index, not a count; 3
    ''' copies four cells. The source cells are then set to "", which makes this a move.
    ''' </summary>
    Public Shared Sub Copy_DGV_Rows(ByVal dgv As DataGridView, ByVal CopyFrom As Integer, ByVal CopyTo As Integer, ByVal Count_Cell As Integer)

        For i As Integer = 0 To Count_Cell
            dgv.Rows(CopyTo).Cells(i).Value = dgv.Rows(CopyFrom).Cells(i).Value
            dgv.Rows(CopyFrom).Cells(i).Value = ""

        Next
    End Sub

    ''' <summary>
    ''' Same copy as Copy_DGV_Rows, except the source row keeps its values.
    ''' </summary>
    Public Shared Sub Copy_DGV_Rows_sal(ByVal dgv As DataGridView, ByVal CopyFrom As Integer, ByVal CopyTo As Integer, ByVal Count_Cell As Integer)

        For i As Integer = 0 To Count_Cell
            dgv.Rows(CopyTo).Cells(i).Value = dgv.Rows(CopyFrom).Cells(i).Value
        Next
    End Sub

    ''' <summary>
    ''' Returns only the tax part. With Tax 15, an inclusive price of 115 gives a net of 115 / 1.15
    ''' = 100 and tax of 15. An exclusive price of 100 gives 100 * 0.15 = 15.
    ''' </summary>
    Public Shared Function GetPriceWithTax(Price As Object, Tax As Object, Optional PriceWithTax As Boolean = False) As Decimal
        Dim Price_win_out_tax As Decimal = 0
        Dim Tax_Price As Decimal = 0

        If PriceWithTax Then
            Price_win_out_tax = Convert.ToDecimal(Price) / ((Convert.ToDecimal(Tax) / 100) + 1)
            Tax_Price = Convert.ToDecimal(Price) - Price_win_out_tax

        Else
            Tax_Price = Convert.ToDecimal(Price) * (Convert.ToDecimal(Tax) / 100)
        End If

        Return Tax_Price

    End Function

    ''' <summary>
    ''' Returns the other side of the price. With PriceWithTax True it strips the tax, so 115 at 15
    ''' gives 100; with False it adds the tax, so 100 gives 115.
    ''' </summary>
    Public Shared Function GetPriceWithOutTax(Price As Object, Tax As Object, Optional PriceWithTax As Boolean = False) As Decimal
        Dim Price_win_out_tax As Decimal = 0
        Dim Tax_Price As Decimal = 0

        If PriceWithTax Then
            Price_win_out_tax = Convert.ToDecimal(Price) / ((Convert.ToDecimal(Tax) / 100) + 1)
        Else
            Price_win_out_tax = Convert.ToDecimal(Price) * ((Convert.ToDecimal(Tax) / 100) + 1)
        End If
        Return Price_win_out_tax
    End Function

    Public Shared Function Get_Prace_Purch_By_Id(ByVal ID_Item As String) As Decimal
        ' Reads purch_price for the id without any unit filter; there is no error handling here,
        ' so a conversion failure reaches the caller.
        Return Convert.ToDecimal(Conction_DB.Get_Colum_One_Val("purch_price", "Currencies", " id=" + Sql_Text(ID_Item)))

    End Function

    Public Shared Sub Fill_Doc(ByRef CB As ComboBox, Optional p_customcondition As String = "")
        Dim dt_Doc As New DataTable
        ' A non-empty condition is appended after " and ", so pass a bare SQL predicate such as
        ' Doc_No > 5 without a leading "and".
        If p_customcondition.Length > 0 Then
            p_customcondition = "  and " & p_customcondition
        End If

        dt_Doc = Conction_DB.Fill_DataTable_1("select Doc_No,Doc_Name from Documents where active=0  " & p_customcondition & "  order by Doc_No")
        ' The combo shows Doc_Name, and SelectedValue gives Doc_No.
        CB.DataSource = dt_Doc
        CB.DisplayMember = "Doc_Name"
        CB.ValueMember = "Doc_No"

    End Sub

    Public Shared Sub Fill_inv_types(ByRef CB As ComboBox)
        Dim dt_Doc As New DataTable
        ' Binds every inv_types row with no filter or ordering; SelectedValue gives type_id.
        dt_Doc = Conction_DB.Fill_DataTable_1("select type_id,Type_Name from inv_types")
        CB.DataSource = dt_Doc
        CB.DisplayMember = "Type_Name"
        CB.ValueMember = "type_id"

    End Sub

End Class
