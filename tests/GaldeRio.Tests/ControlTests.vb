''' <summary>
''' The tests exercise two shared controls on their own. They check the invoice-type box's four
''' entries, its default and its all box. They also check the base search box's F1 key, counted
''' through a subclass that overrides the search.
''' </summary>
Public Class ControlTests
    <Fact>
    Public Sub Invoice_type_box_offers_the_four_types_and_all()
        Using host As New Form
            Dim types As New UCBTypeInvoiec
            host.Controls.Add(types)
            Assert.Equal({"Sales", "RE_Sales", "Purch", "RE_Purch"}, types.CBType_Inv.Items.Cast(Of KeyValuePair(Of String, String))().Select(Function(x) x.Value))
            Assert.Equal("Sales", types.CBType_Inv.SelectedValue)
            types.Chk_Type_Inv.Checked = True
            Assert.False(types.CBType_Inv.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The subclass counts calls instead of opening a search, so the key handling is observed
    ''' without any dialog.
    ''' </summary>
    Private Class Searching
        Inherits TxtUControls
        Public Searched As Integer
        Public Overrides Sub BtnSearch_Click(sender As Object, e As EventArgs)
            Searched += 1
        End Sub
    End Class

    <Fact>
    Public Sub F1_in_the_base_box_calls_the_overridable_search_unless_disallowed()
        Dim box As New Searching
        Press(box.Controls("TextBox1"), Keys.F1)
        ' F2 must not search. Once Allow_F1 is cleared, F1 must not search either, so the count
        ' stays 1.
        Press(box.Controls("TextBox1"), Keys.F2)
        Assert.Equal(1, box.Searched)
        box.Allow_F1 = False
        Press(box.Controls("TextBox1"), Keys.F1)
        Assert.Equal(1, box.Searched)
    End Sub
End Class
