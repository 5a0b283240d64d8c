Imports System.IO

''' <summary>Functions, ClsFunctions, MainClass form helpers, Cls_Active.creat_log and the two controls.</summary>
Public Class HelperTests

    <Fact>
    Public Sub Is_ValueHave_Treats_Empty_Zero_And_Null_As_No_Value()
        ' Nothing, DBNull, blank text, "0", a decimal zero and an empty list all count as no
        ' value. Text, a nonzero number, a non-empty array and a date count as a value.
        Assert.False(Functions.Is_ValueHave(Nothing))
        Assert.False(Functions.Is_ValueHave(DBNull.Value))
        Assert.False(Functions.Is_ValueHave("  "))
        Assert.False(Functions.Is_ValueHave("0"))
        Assert.False(Functions.Is_ValueHave(0D))
        Assert.False(Functions.Is_ValueHave(New List(Of Integer)))
        Assert.True(Functions.Is_ValueHave("abc"))
        Assert.True(Functions.Is_ValueHave(7))
        Assert.True(Functions.Is_ValueHave(New Integer() {1}))
        Assert.True(Functions.Is_ValueHave(Now))
    End Sub

    <Fact>
    Public Sub Nvl_And_Language_Pick()
        ' "0" counts as no value, so the fallback "x" comes back; "a" is kept.
        Assert.Equal("x", Functions.Nvl("0", "x"))
        Assert.Equal("a", Functions.Nvl("a", "x"))
        ' "AR" picks the first text and "en" the second.
        Assert.Equal("عربي", Functions.Get_Val_By_Lungug("عربي", "English", "AR"))
        Assert.Equal("English", Functions.Get_Val_By_Lungug("عربي", "English", "en"))
    End Sub

    <Fact>
    Public Sub StylingDataGridView_Applies_The_Grid_Style()
        Using g As New DataGridView
            Functions.StylingDataGridView(g)
            Assert.False(g.RowHeadersVisible)
            Assert.Equal(DataGridViewAutoSizeColumnsMode.Fill, g.AutoSizeColumnsMode)
            Assert.Equal(Color.DarkRed, g.ColumnHeadersDefaultCellStyle.ForeColor)
        End Using
        ' Passing Nothing must return without throwing; the test fails if it does throw.
        Functions.StylingDataGridView(Nothing)
    End Sub

    <Fact>
    Public Sub Tax_Formulas_Both_Ways()
        ' With True, 115 is read as the price including 15% tax: the tax is 115 - 115/1.15 = 15.
        ' Without the flag, 100 gets 15 added.
        Assert.Equal(15D, ClsFunctions.GetPriceWithTax(115, 15, True))
        Assert.Equal(15D, ClsFunctions.GetPriceWithTax(100, 15))
        ' The same two cases give the other side of the price: 115 with tax gives 100 net, and 100
        ' net gives 115.
        Assert.Equal(100D, ClsFunctions.GetPriceWithOutTax(115, 15, True))
        Assert.Equal(115D, ClsFunctions.GetPriceWithOutTax(100, 15))
    End Sub

    <Fact>
    Public Sub Copy_DGV_Rows_Moves_And_Copy_DGV_Rows_sal_Copies()
        ' AllowUserToAddRows is off, so there are exactly three rows and no placeholder row.
        Using g As New DataGridView With {.ColumnCount = 3, .AllowUserToAddRows = False}
            g.Rows.Add("a", "b", "c")
            g.Rows.Add()
            g.Rows.Add()
            ' Columns 0 and 1 move from row 0 to row 1, and the source cells become "". Column 2
            ' is left alone: "c" stays in row 0 and row 1 keeps Nothing.
            ClsFunctions.Copy_DGV_Rows(g, 0, 1, 1)
            Assert.Equal({"", "", "c"}, {g(0, 0).Value, g(1, 0).Value, g(2, 0).Value})
            Assert.Equal({"a", "b"}, {g(0, 1).Value, g(1, 1).Value})
            Assert.Null(g(2, 1).Value)
            ' The _sal variant copies instead: row 1 keeps "a" and "b" while row 2 receives them.
            ClsFunctions.Copy_DGV_Rows_sal(g, 1, 2, 2)
            Assert.Equal({"a", "b"}, {g(0, 1).Value, g(1, 1).Value})
            Assert.Equal({"a", "b"}, {g(0, 2).Value, g(1, 2).Value})
        End Using
    End Sub

    <Fact>
    Public Sub Creat_Log_Rotates_The_Text_Once_More_Than_Asked()
        Dim a As New Cls_Active
        ' "0" rotates right by one, so D moves to the front. "1" rotates right by two, giving
        ' "CDAB".
        Assert.Equal("DABC", a.creat_log("ABCD", "0"))
        Assert.Equal("CDAB", a.creat_log("ABCD", "1"))
    End Sub

    <Fact>
    Public Sub CLRForm_Clears_Nested_Controls()
        Using f As New Form, p As New Panel, t As New TextBox With {.Text = "x"}, c As New ComboBox, e As New ComboBox,
              k As New CheckBox With {.Checked = True}, pic As New PictureBox With {.Image = New Bitmap(2, 2)}
            c.Items.AddRange({"one", "two"})
            c.SelectedIndex = 1
            ' Every control sits inside a panel, so CLRForm must reach nested controls to pass.
            p.Controls.AddRange({t, c, e, k, pic})
            f.Controls.Add(p)
            MainClass.CLRForm(f)
            Assert.Equal("", t.Text)
            ' A combo box with items goes back to index 0; an empty one stays at -1.
            Assert.Equal(0, c.SelectedIndex)
            Assert.Equal(-1, e.SelectedIndex)
            Assert.False(k.Checked)
            Assert.Null(pic.Image)
        End Using
    End Sub

    <Fact>
    Public Sub IsFloat_And_ISInteger_Filter_Keys()
        ' Runs a key handler on a fresh KeyPressEventArgs and reports Handled; True means the key
        ' was refused.
        Dim press = Function(ch As Char, f As Action(Of KeyPressEventArgs))
                        Dim e As New KeyPressEventArgs(ch)
                        f(e)
                        Return e.Handled
                    End Function
        Assert.False(press("7"c, AddressOf MainClass.IsFloat))
        Assert.False(press("."c, AddressOf MainClass.IsFloat))
        ' ChrW(8) is backspace, which IsFloat lets through along with digits and the point.
        Assert.False(press(ChrW(8), AddressOf MainClass.IsFloat))
        Assert.True(press("a"c, AddressOf MainClass.IsFloat))
        Assert.False(press("7"c, AddressOf MainClass.ISInteger))
        ' ISInteger takes digits but refuses the decimal point.
        Assert.True(press("."c, AddressOf MainClass.ISInteger))
    End Sub

    <Fact>
    Public Sub Image2Arr_And_Arr2Image_Round_Trip()
        Using b As New Bitmap(20, 10)
            Dim bytes = MainClass.Image2Arr(b)
            ' Only the first byte of the output is checked. The round trip must keep the 20 by 10
            ' size.
            Assert.Equal(&HFF, bytes(0))
            Using img = MainClass.Arr2Image(bytes)
                Assert.Equal(New Size(20, 10), img.Size)
            End Using
        End Using
        ' Bytes that are not an image give Nothing rather than an exception.
        Assert.Null(MainClass.Arr2Image({1, 2, 3}))
    End Sub

    <Fact>
    Public Sub EnableControls_Reaches_Nested_Controls()
        Using p As New Panel, inner As New Panel, b As New Button
            inner.Controls.Add(b)
            p.Controls.Add(inner)
            ' The panel holds the button one level down; both inner controls must then report
            ' disabled.
            MainClass.EnableControls(p, False)
            Assert.False(inner.Enabled)
            Assert.False(b.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WriteLog_Appends_An_Entry_Beside_The_Program()
        Dim log = Path.Combine(Application.StartupPath, "ErrorLog.txt")
        ' The log file is deleted before and after so the test reads only its own two entries.
        File.Delete(log)
        MainClass.WriteLog("probe", New InvalidOperationException("boom", New Exception("inner")))
        ' The second call appends to the file: the first entry's title and inner message must
        ' still be present.
        MainClass.WriteLog("second", New Exception("again"))
        Dim text = File.ReadAllText(log)
        File.Delete(log)
        Assert.Contains("Title       : probe", text)
        Assert.Contains("Type        : System.InvalidOperationException", text)
        Assert.Contains("Inner Error : inner", text)
        Assert.Contains("Message     : again", text)
    End Sub

    ''' <summary>
    ''' Subclass that reaches the protected cell mouse handlers so that a hover can be faked.
    ''' </summary>
    Private Class Grid
        Inherits ModernDataGridView
        Public Sub Hover(ByVal row As Integer, ByVal enter As Boolean)
            If enter Then OnCellMouseEnter(New DataGridViewCellEventArgs(0, row)) Else OnCellMouseLeave(New DataGridViewCellEventArgs(0, row))
        End Sub
    End Class

    <Fact>
    Public Sub ModernDataGridView_Tints_The_Hovered_Row_And_Restores_It()
        Using g As New Grid With {.ColumnCount = 1}
            g.Rows.Add("a")
            g.Rows.Add("b")
            g.Hover(1, True)
            ' Hovering over a row tints it (235, 245, 251).
            Assert.Equal(Color.FromArgb(235, 245, 251), g.Rows(1).DefaultCellStyle.BackColor)
            g.Hover(1, False)
            ' On leave, the odd row 1 gets (245, 247, 250) back and the even row 0 gets White, so
            ' the restored colour depends on row parity.
            Assert.Equal(Color.FromArgb(245, 247, 250), g.Rows(1).DefaultCellStyle.BackColor)
            g.Hover(0, True)
            g.Hover(0, False)
            Assert.Equal(Color.White, g.Rows(0).DefaultCellStyle.BackColor)
        End Using
    End Sub

    Private Class Tree
        Inherits ModernTreeView
        Public Function Paint(ByVal node As TreeNode, ByVal state As TreeNodeStates) As Bitmap
            ' The bitmap is cleared to black first, so any pixel that is not black must have been
            ' painted by OnDrawNode.
            Dim b As New Bitmap(Width, 40)
            Using gr = Graphics.FromImage(b)
                gr.Clear(Color.Black)
                OnDrawNode(New DrawTreeNodeEventArgs(gr, node, New Rectangle(0, 0, Width, 40), state))
            End Using
            Return b
        End Function
    End Class

    <Fact>
    Public Sub ModernTreeView_Draws_Parent_And_Selected_Rows()
        Using t As New Tree With {.Width = 300}
            Dim parent = t.Nodes.Add("parent")
            Dim child = parent.Nodes.Add("child")
            Using b = t.Paint(parent, 0)
                ' A parent node with no state is painted (248, 249, 249) near its right end.
                Assert.Equal(Color.FromArgb(248, 249, 249).ToArgb(), b.GetPixel(290, 2).ToArgb())
            End Using
            Using b = t.Paint(child, TreeNodeStates.Selected)
                ' A selected node gets an accent-coloured mark at the left edge and the hover tint
                ' across the row.
                Assert.Equal(t.AccentColor.ToArgb(), b.GetPixel(2, 20).ToArgb())
                Assert.Equal(Color.FromArgb(235, 245, 251).ToArgb(), b.GetPixel(290, 2).ToArgb())
            End Using
            t.RightToLeft = RightToLeft.Yes
            Using b = t.Paint(child, TreeNodeStates.Selected)
                ' With right-to-left layout, the accent mark moves to the right edge at x = 297 of
                ' 300.
                Assert.Equal(t.AccentColor.ToArgb(), b.GetPixel(297, 20).ToArgb())
            End Using
        End Using
    End Sub
End Class
