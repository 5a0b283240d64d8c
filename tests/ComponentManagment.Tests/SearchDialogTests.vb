''' <summary>FrmSearch, FrmSearchReturn and Frm_Options_Search, fed by the caller as 006 feeds them.</summary>
Public Class SearchDialogTests

    Private Shared Function Items() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("serch", GetType(String))
        ' The serch column joins id and name, as in "1 bolt m6", so the filter can match either
        ' one.
        For Each r In {New Object() {1, "bolt m6"}, New Object() {2, "bolt m8"}, New Object() {3, "nut m6"}}
            dt.Rows.Add(r(0), r(1), r(0) & " " & r(1))
        Next
        Return dt
    End Function

    Private Shared Function NewSearch() As FrmSearch
        Dim f As New FrmSearch
        ' The form filters through bs, so bs must be bound to the grid before columns are set.
        f.bs = New BindingSource
        f.bs.DataSource = Items()
        f.DGV_Serch.DataSource = f.bs
        f.Cell_Probrty(0, "الرقم", "id", "GWid")
        f.Cell_Probrty(1, "الاسم", "name", "GWname")
        ' The third column is hidden; a later test asserts GWserch is not visible.
        f.Cell_Probrty(2, "", "serch", "GWserch", False)
        ' Names the column that the typed text filters on.
        f.search = "serch"
        Return f
    End Function

    <Fact>
    Public Sub FrmSearch_Filters_By_Typed_Terms_And_Returns_The_Row_Chosen_With_Enter()
        Using f = NewSearch()
            Dim counts As New List(Of Integer)
            Dim r = Dialogs.ShowWith(f, Sub()
                                            ' Counts are taken inside act because filtering
                                            ' happens only while the form is up.
                                            f.Txt_search.Text = "bolt"
                                            counts.Add(f.DGV_Serch.Rows.Count)
                                            ' Terms joined by "+" must all match: "bolt" leaves 2
                                            ' rows, and "bolt + m6" leaves only id 1.
                                            f.Txt_search.Text = "bolt + m6"
                                            counts.Add(f.DGV_Serch.Rows.Count)
                                            Dialogs.Raise(f.DGV_Serch, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                        End Sub)
            Assert.Equal({2, 1}, counts.ToArray())
            Assert.Equal(DialogResult.OK, r)
            ' Search_Cood carries the chosen row's id as text, and Curent_Row carries the row
            ' itself.
            Assert.Equal("1", f.Search_Cood)
            Assert.Equal("bolt m6", f.Curent_Row.Cells("GWname").Value)
        End Using
    End Sub

    <Fact>
    Public Sub FrmSearch_Chooses_By_Arrow_Key_Double_Click_And_Button()
        Using f = NewSearch()
            Dialogs.ShowWith(f, Sub()
                                    f.Txt_search.Text = "nut"
                                    ' "nut" leaves one row. Down in the text box moves to the
                                    ' grid, and Enter there picks id 3.
                                    Dialogs.Raise(f.Txt_search, "OnKeyDown", New KeyEventArgs(Keys.Down))
                                    Dialogs.Raise(f.DGV_Serch, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                End Sub)
            Assert.Equal("3", f.Search_Cood)
        End Using
        Using f = NewSearch()
            Dialogs.ShowWith(f, Sub()
                                    ' Row 1 holds id 2, so a double click on it returns "2".
                                    f.DGV_Serch.CurrentCell = f.DGV_Serch.Rows(1).Cells(0)
                                    Dialogs.Raise(f.DGV_Serch, "OnDoubleClick", EventArgs.Empty)
                                End Sub)
            Assert.Equal("2", f.Search_Cood)
        End Using
        Using f = NewSearch()
            Dim r = Dialogs.ShowWith(f, Sub()
                                            f.DGV_Serch.CurrentCell = f.DGV_Serch.Rows(2).Cells(0)
                                            DirectCast(Dialogs.Find(f, "ButSearsh"), Button).PerformClick()
                                        End Sub)
            Assert.Equal(DialogResult.OK, r)
            Assert.Equal("3", f.Search_Cood)
            Assert.Equal("nut m6", f.Curent_Row.Cells("GWname").Value)
            Assert.False(f.DGV_Serch.Columns("GWserch").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FrmSearch_First_Key_Typed_In_The_Box_Gives_One_Character()
        Using f = NewSearch()
            Dim text As String = Nothing
            Dialogs.ShowWith(f, Sub()
                                    Dim m = Message.Create(f.Txt_search.Handle, &H102, New IntPtr(AscW("n"c)), IntPtr.Zero)
                                    ' WndProc is looked up on Control, but the invoke dispatches
                                    ' to the text box's override. A single 'n' must appear exactly
                                    ' once.
                                    GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Txt_search, {m})
                                    text = f.Txt_search.Text
                                End Sub)
            Assert.Equal("n", text)
        End Using
    End Sub

    <Fact>
    Public Sub FrmSearch_Cancel_Returns_Zero()
        Using f = NewSearch()
            Dim r = Dialogs.ShowWith(f, Sub() DirectCast(Dialogs.Find(f, "ButCansel"), Button).PerformClick())
            Assert.Equal(DialogResult.Cancel, r)
            ' Cancel leaves "0", which Is_ValueHave treats as no value, as the next line checks.
            Assert.Equal("0", f.Search_Cood)
            Assert.False(Functions.Is_ValueHave(f.Search_Cood))
        End Using
    End Sub

    <Fact>
    Public Sub FrmSearchReturn_Joins_The_Ticked_Rows_Or_All_Rows()
        ' Runs once with rows 0 and 2 ticked and once with nothing ticked.
        For Each ticks In {New Integer() {0, 2}, New Integer() {}}
            Using f As New FrmSearchReturn
                f.bs = New BindingSource
                f.bs.DataSource = Items()
                f.DGV_Serch.DataSource = f.bs
                f.search = "serch"
                Dim r = Dialogs.ShowWith(f, Sub()
                                                For Each i In ticks
                                                    f.DGV_Serch.CurrentCell = f.DGV_Serch.Rows(i).Cells(0)
                                                    ' A cell click on a row toggles its tick.
                                                    Dialogs.Raise(f.DGV_Serch, "OnCellClick", New DataGridViewCellEventArgs(0, i))
                                                Next
                                                DirectCast(Dialogs.Find(f, "ButSearsh"), Button).PerformClick()
                                            End Sub)
                Assert.Equal(DialogResult.OK, r)
                ' The ticked rows give "1,3"; with no tick, every id is joined as "1,2,3".
                Assert.Equal(If(ticks.Length > 0, "1,3", "1,2,3"), f.Search_Cood)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Frm_Options_Search_Offers_This_Month_And_Keeps_The_End_After_The_Start()
        Using f As New Frm_Options_Search
            Dim r = Dialogs.ShowWith(f, Sub()
                                            ' The start is set to the first of the month two
                                            ' months back.
                                            f.DT_From.Value = New Date(Now.Year, Now.Month, 1).AddMonths(-2)
                                            DirectCast(Dialogs.Find(f, "BtnOK"), Button).PerformClick()
                                        End Sub)
            Assert.Equal(DialogResult.OK, r)
            Assert.Equal(New Date(Now.Year, Now.Month, 1).AddMonths(-2), f.DT_From.Value.Date)
            ' After OK, the end's MinDate follows the chosen start, so the end cannot fall before
            ' it.
            Assert.Equal(f.DT_From.Value, f.Dt_To.MinDate)
        End Using
        Using f As New Frm_Options_Search
            Dim first As Date
            Dim r = Dialogs.ShowWith(f, Sub()
                                            first = f.DT_From.Value
                                            DirectCast(Dialogs.Find(f, "BtnCansel"), Button).PerformClick()
                                        End Sub)
            Assert.Equal(DialogResult.Cancel, r)
            ' The start shown on opening is the first of the current month.
            Assert.Equal(New Date(Now.Year, Now.Month, 1), first.Date)
        End Using
    End Sub
End Class
