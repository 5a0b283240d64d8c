' Wraps a text box and search button for picking a VAT type. The search button queries
' T_Vat_Types, shows the rows in a FrmSearch dialog, and copies the chosen row's ID, description,
' rate and symbol into Tag, Text, Vat and Symbol. Setting Tag from outside loads the same fields
' by ID through SetStudentName. BeforeBrowsed and AfterBrowsed are raised around each search, even
' when no rows come back.
Imports System.ComponentModel
Imports Component_Managment

Public Class TxtVat_Types
    Public Event BeforeBrowsed(sender As Object)
    Public Event AfterBrowsed(sender As Object)

    Private _ShowCheckAll As Boolean = True
    Public p_customcondition As String = String.Empty

    ''' <summary>
    ''' بندرج نفس الاسم
    ''' </summary>
    <Category("Custom")>
    <Browsable(True)>
    <Description(" ")>
    Public Shadows Property [Text] As String
    <Category("Custom")>
    <Browsable(True)>
    <Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(value As Boolean)
            _ShowCheckAll = value
            ' Keeps the Chk_All checkbox's visibility in step with the flag on every assignment.
            Chk_All.Visible = _ShowCheckAll
        End Set
    End Property
    Dim dt As DataTable
    ''' <summary>
    ''' Assigning Tag runs a database lookup that refills Text, Vat and Symbol. A blank Tag resets
    ''' those fields instead.
    ''' </summary>
    Public Overloads Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property
    <Category("Custom")>
    <Browsable(True)>
    <Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions As String
        Get
            Return p_customcondition
        End Get
        Set(value As String)
            p_customcondition = value
        End Set
    End Property
    Public P_Symbol As String = ""
    Public Property Symbol As String
        Get
            Return P_Symbol
        End Get
        Set(value As String)
            P_Symbol = value
        End Set
    End Property

    Public P_Vat As Decimal = 0
    Public Property Vat As Decimal
        Get
            Return P_Vat
        End Get
        Set(value As Decimal)
            P_Vat = value
        End Set
    End Property

    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While "check all" is ticked, the user cannot type or search.
        TxtSearch.Enabled = Not Chk_All.Checked
        BtnSearch.Enabled = Not Chk_All.Checked
    End Sub
    Public Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim ConnectionFactoryDB As New Conction_DB
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent BeforeBrowsed(Me)
        Dim Serch_Frm As New FrmSearch
        Serch_Frm.bs = New BindingSource
        ' The serch column joins ID, description, rate and symbol into one string, which the
        ' dialog filters on. "where 1=1" lets the optional condition always start with And.
        Dim Custom_Command = "select v.*,(convert(nvarchar,ID_Vat) + Des_Vat +convert(nvarchar,Vat)+Symbol ) serch from T_Vat_Types v where 1=1 "
        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            If p_customcondition.ToLower <> "and" Then
                Custom_Command &= "  And " & p_customcondition & " "
            End If
        End If
        Serch_Frm.bs.DataSource = ConnectionFactoryDB.Fill_DataTable_1(Custom_Command)
        Serch_Frm.DGV_Serch.DataSource = Serch_Frm.bs
        ' With no rows, the dialog is never shown, but cleanup and AfterBrowsed still run.
        If Serch_Frm.DGV_Serch.Rows.Count > 0 Then
            Serch_Frm.Cell_Probrty(0, "الرقم", "ID_Vat", "GWID_Vat", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch_Frm.Cell_Probrty(1, "اسم الفئة الضريبية", "Des_Vat", "GWDes_Vat", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch_Frm.Cell_Probrty(2, "نسبة الضريبة", "Vat", "GWVat", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch_Frm.Cell_Probrty(3, "الرمز الضريبي", "Symbol", "GWSymbol", True, DataGridViewAutoSizeColumnMode.Fill)
            Serch_Frm.Cell_Probrty(4, "serch", "serch", "GWserch", False, DataGridViewAutoSizeColumnMode.Fill)
            Serch_Frm.search = "serch"
            Serch_Frm.ShowDialog()
            If Functions.Is_ValueHave(Serch_Frm.Search_Cood) Then
                ' Writes MyBase.Tag directly, so the overloaded Tag setter does not query the
                ' database again.
                MyBase.Tag = Serch_Frm.Curent_Row.Cells("GWID_Vat").Value
                Me.Text = Convert.ToString(Serch_Frm.Curent_Row.Cells("GWDes_Vat").Value)
                Me.Vat = CDec(Convert.ToString(Serch_Frm.Curent_Row.Cells("GWVat").Value))
                Me.Symbol = Convert.ToString(Serch_Frm.Curent_Row.Cells("GWSymbol").Value)
                Me.TxtSearch.Text = Me.Text
            End If
        End If
        p_customcondition = ""
        Serch_Frm.Dispose()
        Me.Cursor = Cursors.Default
        RaiseEvent AfterBrowsed(Me)
    End Sub

    Public Sub SetStudentName()
        ' Any exception is caught and ignored, so a failed lookup leaves the fields as they were.
        Try
            Dim ConnectionFactoryDB As New Conction_DB
            If Not String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) Then
                dt = New DataTable
                ' Single quotes are doubled so the ID can sit inside the SQL string literal.
                dt = ConnectionFactoryDB.Fill_DataTable_1("select * from T_Vat_Types where ID_Vat='" & Convert.ToString(Me.Tag).Replace("'", "''") & "'")
                ' If no row matches, the fields keep their previous values. If several match, the
                ' last one wins.
                For Each dr As DataRow In dt.Rows

                    MyBase.Tag = dr("ID_Vat")
                    Me.Text = Convert.ToString(dr("Des_Vat"))
                    Me.Vat = CDec(Convert.ToString(dr("Vat")))
                    Me.Symbol = Convert.ToString(dr("Symbol"))

                    Me.TxtSearch.Text = Me.Text
                Next
            Else
                MyBase.Tag = Nothing
                Me.Text = ""
                ' An empty selection resets Vat to 15, not 0.
                Me.Vat = 15
                Me.Symbol = ""
                Me.TxtSearch.Text = Me.Text
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
