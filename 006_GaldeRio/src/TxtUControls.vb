Imports System.Windows.Forms.Control
Public Class TxtUControls

    Public Property Allow_F1() As Boolean
        Get
            Return Me._Allow_F1
        End Get
        Set(ByVal value As Boolean)
            Me._Allow_F1 = value


        End Set
    End Property
    Public _Allow_F1 As Boolean = True
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' F1 starts the same action as the search button only while _Allow_F1 is True, passing
        ' Nothing for both arguments.
        If Me._Allow_F1 And e.KeyCode = Windows.Forms.Keys.F1 Then

            BtnSearch_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The body is empty, so F1 does nothing unless a derived class overrides this method.
    ''' </summary>
    Public Overridable Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
