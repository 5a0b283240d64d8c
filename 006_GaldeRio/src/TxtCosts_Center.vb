Imports System.Data.SqlClient
Imports Component_Managment

''' <summary>
''' Lets the user pick a cost center from Costs_Center and shows its name. The chosen id is kept in
''' the base Tag, and the name is kept in _Text and TxtSearch. Setting Tag looks the name up. The
''' search button builds a filtered query, shows FrmSearch and writes the picked row back to both
''' places. BeforeBrowsed is raised on every search, but AfterBrowsed is raised only when the query
''' returns rows.
''' </summary>
Public Class TxtCosts_Center
    Dim dt As DataTable
    Event BeforeBrowsed(ByVal sender As System.Object)
    Event AfterBrowsed(ByVal sender As System.Object)
    Private _ShowCheckAll As Boolean = True
    Private _Text As String
    ''' <summary>
    ''' Appended unchanged after "And", so it must be a complete SQL predicate on Costs_Center, such
    ''' as the one in the description.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    ''' <summary>
    ''' Account numbers that go inside an IN (...) list. For example, "101,102" keeps only cost ids
    ''' linked to those accounts in Acc_Costs_Center, and a blank value skips this filter.
    ''' </summary>
    Private p_Acc_Cost As String = ""

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"), System.ComponentModel.Description(" ")> _
    Public Shadows Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value

        End Set

    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"), System.ComponentModel.Description("Show CheckBox Column For Select All")> _
    Public Property ShowCheckAll() As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value

            'Show CheckBox
            Chk_All.Visible = _ShowCheckAll
            If ShowCheckAll = False Then

            Else

            End If

        End Set
    End Property
    Public Shadows Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag = Value
            SetStudentName()
        End Set
    End Property


    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Custom"), System.ComponentModel.Description("Ex: S.active='0' ")> _
    Public Property Custom_Conditions() As String
        Get
            Return p_customcondition

        End Get
        Set(ByVal value As String)
            p_customcondition = value
        End Set
    End Property


    Public Property Acc_Cost As String
        Get
            Return p_Acc_Cost
        End Get
        Set(value As String)
            p_Acc_Cost = value
        End Set
    End Property

    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub

    Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim Get_Data As New Conction_DB
        Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)

        Dim Serch As New FrmSearch
        Serch.bs = New BindingSource

        Dim Quere As String
        ' "1=1" lets each optional filter below start with "And". The serch column joins id and
        ' name, so id 5 with name "Rent" gives "5Rent", and typing either part matches.
        Quere = "select Cost_id,Cost_Name ,(convert(nvarchar,Cost_id) + Cost_Name ) serch from Costs_Center where 1=1 "

        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            Quere += "  And " & p_customcondition & " "

        End If
        If Not String.IsNullOrWhiteSpace(p_Acc_Cost) Then
            Quere += "  And Cost_id in (select a.Cost_id from Acc_Costs_Center a where a.Acc_no in (" & p_Acc_Cost & ")) "
        End If


        Serch.bs.DataSource = Get_Data.Fill_DataTable_1(Quere)


        Serch.DGV_Serch.DataSource = Serch.bs

        ' A count of zero converts to False, so an empty result shows no dialog and raises no
        ' AfterBrowsed.
        If Serch.DGV_Serch.Rows.Count Then

            Serch.Cell_Probrty(0, "رقم الكلفة", "Cost_id", "GWCost_id", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch.Cell_Probrty(1, "اسم الكلفة", "Cost_Name", "GWCost_Name", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch.Cell_Probrty(2, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)

            Serch.search = "serch"
            Serch.ShowDialog()

            ' The picked id is read again from the table, so the name shown comes from the
            ' database and not from the grid.
            If Is_ValueHave(Serch.Search_Cood) Then

                dt = New DataTable
                dt = Get_Data.Fill_DataTable_1("select Cost_id,Cost_Name from Costs_Center where Cost_id=" & Serch.Search_Cood)

                ' If more than one row came back, the values of the last row stay.
                For Each row As DataRow In dt.Rows
                    MyBase.Tag = (row("Cost_id"))
                    _Text = Convert.ToString(row("Cost_Name"))
                    TxtSearch.Text = _Text
                Next

            End If
            RaiseEvent AfterBrowsed(Me)
        End If
        Serch.Dispose()
        Cursor = Cursors.Default
    End Sub

    Sub SetStudentName()

        Try
            Dim Get_Data As New Conction_DB
            ' An empty Tag leaves the current name unchanged, and the Tag text goes inside
            ' IN(...).
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Tag)) Then
                _Text = Get_Data.Get_Colum_One_Val("Cost_Name", "Costs_Center", " Cost_id in(" & Convert.ToString(Tag) & ")")
                Me.TxtSearch.Text = _Text
            End If

        Catch ex As Exception
            ' A failed lookup keeps no name of the cost center shown before.
            _Text = ""
            Me.TxtSearch.Text = _Text
        End Try

    End Sub

End Class
