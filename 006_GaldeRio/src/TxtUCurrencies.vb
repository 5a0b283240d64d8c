' A user control for picking one row from the items table. The browse button, or F1 in the search
' box, loads all items plus any custom condition into FrmSearch. It then reloads the chosen row by
' id, putting the id in Tag, the name in Text and the search box, and the barcode in Barcod.
' Setting Tag from code looks the name up instead, through SetStudentName. The check-all box turns
' off searching, so no single item can be picked.
Imports Component_Managment
Imports System.Data.SqlClient
Imports System.Data

Public Class TxtUCurrencies
    ''' <summary>
    ''' Refilled after each pick in BtnSearch_Click with the rows whose item_id matches the chosen
    ''' id.
    ''' </summary>
    Dim dt As DataTable
    Private _ShowCheckAll As Boolean = True
#Region "Event_ControlBase"
    Public Event AfterBrowsed(sender As Object)
    Public _Allow_F1 As Boolean = True


    Public Event BeforeBrowsed(sender As Object)
#End Region
#Region "Variable"
#Region "Value"

#End Region
#End Region
#Region "Property"
#Region "Text"
    ''' <summary>
    ''' Appended unchanged after " And " to the browse query's where clause, so it must be valid SQL
    ''' over the items table.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public _Barcod As String = String.Empty
#End Region
    ''' <summary>
    ''' Setting this only stores _Text and leaves TxtSearch unchanged. ResetText copies it into the
    ''' box afterwards.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"),
          System.ComponentModel.Description(" ")> Public Shadows Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)

            _Text = value
        End Set
    End Property
    Private _Text As String
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"),
                  System.ComponentModel.Description("Show CheckBox Column For Select All")> Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Chk_All.Visible = _ShowCheckAll
        End Set

    End Property
    ''' <summary>
    ''' Any assignment, even to the same value, runs a database lookup through SetStudentName.
    ''' </summary>
    Public Shadows Property Tag As Object

        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)

            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"),
             System.ComponentModel.Description("Ex: S.active='0' ")> Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("_Allow_F1"),
           System.ComponentModel.Description("Preas F1 To Search")> Public Property Allow_F1() As Boolean
        Get
            Return _Allow_F1
        End Get
        Set(ByVal value As Boolean)
            _Allow_F1 = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"),
            System.ComponentModel.Description("Ex: Barcod=123 ")> Public Property Barcod() As String
        Get
            Return _Barcod
        End Get
        Set(ByVal value As String)
            _Barcod = value
        End Set
    End Property
#End Region
#Region "Function"
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While all items are checked, the box and button are off, so no single item can be
        ' browsed.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Try

            Dim C = New Conction_DB
            Me.Cursor = Cursors.WaitCursor
            RaiseEvent BeforeBrowsed(Me)
            Dim Form_Search_Item = New FrmSearch
            Form_Search_Item.bs = New BindingSource
            ' Joins id, name and barcode into one string so FrmSearch can match typed text against
            ' a single column.
            Dim srch_str = "(convert(nvarchar,item_id) + item_name + convert(nvarchar,barcode)) serch"
            ' The "where 1=1" lets the optional condition always be added with a leading " And ".
            Dim Str = "select item_id id,item_name as symbol,barcode," & srch_str & " from items where 1=1 "
            If Not String.IsNullOrWhiteSpace(p_customcondition) Then Str = Str & " And " & p_customcondition & " "
            Form_Search_Item.bs.DataSource = C.Fill_DataTable_1(Str)
            Form_Search_Item.DGV_Serch.DataSource = Form_Search_Item.bs

            ' With no rows the dialog is never shown, yet AfterBrowsed is still raised below.
            If Form_Search_Item.DGV_Serch.Rows.Count > 0 Then
                ' Column indexes 0 to 3 follow the select order id, symbol, barcode, serch. Only
                ' serch is passed False.
                Form_Search_Item.Cell_Probrty(0, "رقم الصنف", "id", "GWid", True, DataGridViewAutoSizeColumnMode.Fill)
                Form_Search_Item.Cell_Probrty(1, "اسم الصنف", "symbol", "GWsymbol", True, DataGridViewAutoSizeColumnMode.Fill)
                Form_Search_Item.Cell_Probrty(2, "باركود الصنف", "barcode", "GWBarcode", True, DataGridViewAutoSizeColumnMode.Fill)
                Form_Search_Item.Cell_Probrty(3, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
                Form_Search_Item.search = "serch"
                Form_Search_Item.Width = 1000
                Form_Search_Item.ShowDialog()

                ' Search_Cood carries the chosen id, and Val then CLng turns it into a number,
                ' e.g. "15" becomes 15.
                If Functions.Is_ValueHave(Form_Search_Item.Search_Cood) Then
                    dt = New DataTable
                    dt = C.Fill_DataTable_1("select item_id id,item_name as symbol,barcode from items where item_id=" & CLng(Val(Form_Search_Item.Search_Cood)))
                    For Each Dr As DataRow In dt.Rows
                        ' Writing MyBase.Tag skips the Tag setter and its second lookup. If
                        ' several rows match, the last one wins. If none match, the previous
                        ' values stay.
                        MyBase.Tag = Dr.Item("id")
                        _Text = Convert.ToString(Dr.Item("symbol"))
                        _Barcod = Convert.ToString(Dr.Item("barcode"))
                        TxtSearch.Text = _Text
                    Next

                End If
            End If
            Form_Search_Item.Dispose()
            Me.Cursor = Cursors.Default
            RaiseEvent AfterBrowsed(Me)
        Catch ex As Exception
            ' Errors restore the cursor and still raise AfterBrowsed, so listeners get both events
            ' either way.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            RaiseEvent AfterBrowsed(Me)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the name from the item id in Tag. Barcod keeps whatever it held before.
    ''' </summary>
    Public Sub SetStudentName()
        Try
            Dim C As New Conction_DB
            ' An empty Tag, or 0 or less, clears the box. Text that is not numeric throws, and the
            ' Catch leaves the box as it was.
            If String.IsNullOrWhiteSpace(Convert.ToString(Tag)) OrElse Convert.ToInt32(Tag) <= 0 Then
                _Text = ""
                ' MyBase.Tag skips the Tag setter, which would run this method again.
                MyBase.Tag = ""
                TxtSearch.Text = _Text
                Exit Sub
            End If

            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                ' The condition is built from Tag as an Int32, e.g. Tag "7" gives " item_id in(7)
                ' ".
                _Text = C.Get_Colum_One_Val("item_name", "items", " item_id in(" & Convert.ToString(Convert.ToInt32(Tag)) & ") ", Nothing, Nothing)
                TxtSearch.Text = _Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub ResetText()
        ' Each later step runs even if an earlier one throws.
        On Error Resume Next
        MyBase.ResetText()
        ' Clearing through MyBase.Tag avoids a lookup. Barcod is not cleared.
        MyBase.Tag = ""
        Text = String.Empty
        TxtSearch.Text = _Text
    End Sub

    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown
        ' Both tests are evaluated, since And does not short-circuit. The click handler is reused
        ' with Nothing arguments, which it never reads.
        If _Allow_F1 And e.KeyCode = Keys.F1 Then
            BtnSearch_Click(Nothing, Nothing)

        End If
    End Sub
#End Region
End Class
