' Offers a fixed list of four invoice kinds: sales, sales return, purchase and purchase return.
' Each shows an Arabic label and carries a code value such as "Sales" or "RE_Purch". A checkbox
' can disable the choice.
Imports System
Imports System.Data.SqlClient

Imports CustomMessageBox
Imports DevComponents.DotNetBar
Imports Component_Managment
Imports Component_Managment.MainClass
Imports Component_Managment.Functions

Public Class UCBTypeInvoiec

    Public Sub New()
        Me.InitializeComponent()

        Fill_CBSort()
    End Sub
    Private Sub Fill_CBSort()

        ' Key is the label shown and Value is the code returned. Add throws on a repeated label,
        ' so each entry must be unique.
        Dim Dic As New Dictionary(Of String, String)
        Dic.Add("فاتورة المبيعات", "Sales")
        Dic.Add("فاتورة مرتجع المبيعات", "RE_Sales")
        Dic.Add("فاتورة المشتريات", "Purch")
        Dic.Add("فاتورة مرتجع المشتريات", "RE_Purch")
        CBType_Inv.DataSource = Dic.ToList
        CBType_Inv.DisplayMember = "Key"
        CBType_Inv.ValueMember = "Value"

        ' Only records the member names used above. Changing DisplayMember or ValueMember later
        ' does not rebind the combo.
        _DisplayMember = "Key"
        _ValueMember = "Value"
        If CBType_Inv.Items.Count > 0 Then CBType_Inv.SelectedItem = CBType_Inv.Items(0)
    End Sub
    Private _DisplayMember As String
    Public Property DisplayMember() As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal Value As String)
            _DisplayMember = Value
        End Set
    End Property

    Private _ValueMember As String
    Public Property ValueMember() As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal Value As String)
            _ValueMember = Value
        End Set
    End Property
    Private Sub Chk_Type_Inv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_Type_Inv.CheckedChanged
        ' Checking the box locks the combo so no single invoice kind can be chosen.
        CBType_Inv.Enabled = Not (Chk_Type_Inv.Checked)

    End Sub
End Class
