Imports Component_Managment
Public Class TxtFiscal_Year
    ''' <summary>
    ''' Holds the row reread for the picked year; it is replaced on each browse that returns a code.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Backs ShowCheckAll; only the property setter pushes this value onto Chk_All.Visible.
    ''' </summary>
    Private _ShowCheckAll As Boolean = True
    Private _Text As String
    Public Event BeforeBrowsed(sender As Object)
    Public Event AfterBrowsed(sender As Object)
    ''' <summary>
    ''' An extra SQL filter for the browse query; BtnSearch_Click clears it afterwards, so it
    ''' applies to one search only.
    ''' </summary>
    Public p_customcondition As String = String.Empty
    Public P_Is_Closed As Integer = 0
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description(" ")>
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Show CheckBox Column For Select All")>
    Public Property ShowCheckAll As Boolean
        Get
            Return _ShowCheckAll
        End Get
        Set(ByVal value As Boolean)
            _ShowCheckAll = value
            Me.Chk_All.Visible = _ShowCheckAll

        End Set
    End Property
    ''' <summary>
    ''' Setting Tag runs SetStudentName, so assigning a Fin_no from code also fills the displayed
    ''' year name.
    ''' </summary>
    Public Overloads Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
            SetStudentName()
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("Ex: S.active='0' ")>
    Public Property Custom_Conditions() As String
        Get
            Return p_customcondition
        End Get


        Set(ByVal Value As String)
            p_customcondition = Value
        End Set
    End Property
    ''' <summary>
    ''' The Decimal value is stored in an Integer field, so a fractional value is rounded when set.
    ''' </summary>
    Public Property Is_Closed As Decimal
        Get
            Return P_Is_Closed
        End Get
        Set(value As Decimal)
            P_Is_Closed = value
        End Set
    End Property
    Private Sub Chk_All_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_All.CheckedChanged
        ' While Chk_All is checked, no single year can be typed or browsed.
        TxtSearch.Enabled = Not Me.Chk_All.Checked
        BtnSearch.Enabled = Not Me.Chk_All.Checked

    End Sub
    Public Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Dim Con As New Conction_DB
        Me.Cursor = Cursors.WaitCursor
        ' BeforeBrowsed fires before the query is built, so a handler can still set
        ' Custom_Conditions for this search.
        RaiseEvent BeforeBrowsed(Me)


        Dim FrmSer As New Component_Managment.FrmSearch
        FrmSer.bs = New BindingSource
        Dim condstr As String = ""
        ' The "where 1=1" lets every extra condition be appended with a leading And.
        Dim str As String = "select Fin_no,Fin_FromDate,Fin_ToDate,Is_Closed ,case when [Is_Closed] =0 then 'فعال' else 'مقفل' end  state " &
                            " from Fiscal_Year where 1=1 "
        If Not String.IsNullOrWhiteSpace(p_customcondition) Then
            ' With "S.active='0'", the first three characters are "s.a" after lowering, not "and",
            ' so " And " is prepended; with "and x=1" the text is appended as is.
            condstr = p_customcondition.Trim.Substring(0, 3)
            If condstr.ToLower <> "and" Then
                str &= "  And " & p_customcondition & " "
            Else
                str &= " " & p_customcondition & " "
            End If
        End If


        FrmSer.bs.DataSource = Con.Fill_DataTable_1(str)
        FrmSer.DGV_Serch.DataSource = FrmSer.bs


        ' Columns are set up and the dialog shown only when there is at least one row; with none,
        ' no dialog appears and Tag stays unchanged.
        If FrmSer.DGV_Serch.Rows.Count > 0 Then
            FrmSer.Cell_Probrty(0, "رقم العملة", "Fin_no", "GWFin_no", True, DataGridViewAutoSizeColumnMode.Fill)
            FrmSer.Cell_Probrty(1, "من تاريخ", "Fin_FromDate", "GWFin_FromDate", True, DataGridViewAutoSizeColumnMode.Fill)
            FrmSer.Cell_Probrty(2, "إلى تاريخ", "Fin_ToDate", "GWFin_ToDate", True, DataGridViewAutoSizeColumnMode.Fill)
            FrmSer.Cell_Probrty(3, "Is_Closed", "Is_Closed", "GWIs_Closed", False, DataGridViewAutoSizeColumnMode.Fill)
            FrmSer.Cell_Probrty(4, "حالة", "state", "GWstate", True, DataGridViewAutoSizeColumnMode.Fill)

            ' Sets a DataColumn expression that turns Fin_no into text for FrmSearch.
            FrmSer.search = "Convert(Fin_no, 'System.String')"
            FrmSer.ShowDialog()
            ' Search_Cood holds the picked Fin_no; the year is reread to build its name from the
            ' two dates joined by "_".
            If Functions.Is_ValueHave(FrmSer.Search_Cood) Then
                dt = New DataTable
                dt = Con.Fill_DataTable_1("select Fin_no,CONVERT(varchar, [Fin_FromDate]) +'_'+  CONVERT(varchar, [Fin_ToDate])  Years_name from Fiscal_Year where Fin_no=" & FrmSer.Search_Cood)
                For Each r As DataRow In dt.Rows
                    ' Writing MyBase.Tag skips the overridden Tag setter, so SetStudentName does
                    ' not run a second lookup.
                    MyBase.Tag = r.Item("Fin_no")
                    _Text = Convert.ToString(r.Item("Years_name"))
                    Me.TxtSearch.Text = _Text
                Next
            End If
        End If
        ' The reset happens whether or not a year was picked.
        p_customcondition = ""
        FrmSer.Dispose()
        Me.Cursor = Cursors.Default
        ' AfterBrowsed fires after Tag and the text are updated, and also when nothing was chosen.
        RaiseEvent AfterBrowsed(Me)
    End Sub


    ''' <summary>
    ''' Builds the same from-date_to-date name as the browse, using the Fin_no held in Tag; an empty
    ''' Tag leaves the shown text unchanged.
    ''' </summary>
    Public Sub SetStudentName()
        Try
            Dim Con As New Conction_DB
            If String.IsNullOrWhiteSpace(Convert.ToString(Me.Tag)) = False Then
                _Text = Con.Get_Colum_One_Val("CONVERT(varchar, [Fin_FromDate]) +'_'+  CONVERT(varchar, [Fin_ToDate])  ", "Fiscal_Year", " Fin_no in(" & Convert.ToString(Me.Tag) & ")", Nothing, Nothing)
                Me.TxtSearch.Text = _Text
            End If
        Catch ex As Exception
            ' A failed lookup keeps no name of the year shown before.
            _Text = ""
            Me.TxtSearch.Text = _Text
        End Try
    End Sub

End Class
