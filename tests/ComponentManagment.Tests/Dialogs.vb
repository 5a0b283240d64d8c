''' <summary>Closes the message boxes that the code under test shows, and keeps their texts.</summary>
Friend Class Dialogs
    Implements IDisposable
    ''' <summary>
    ''' Texts are kept in the order the boxes were closed, and they stay readable after Dispose.
    ''' </summary>
    Public ReadOnly Texts As New List(Of String)
    ''' <summary>
    ''' This is a Windows Forms timer, so its ticks run on the UI thread only while messages are
    ''' pumped, as by ShowDialog or Application.DoEvents.
    ''' </summary>
    Private ReadOnly t As New Timer With {.Interval = 100}

    Public Sub New()
        AddHandler t.Tick, Sub()
                               ' On each tick, any open form whose type is named MessageBoxForm is
                               ' read and then closed. The text comes from its private msgbox_text
                               ' field if that exists, and otherwise from its caption. OpenForms
                               ' is copied first because closing a form changes it.
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       Texts.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Shows f modally, runs act on it once it is up, and closes it if act left it open.</summary>
    Public Shared Function ShowWith(ByVal f As Form, ByVal act As Action) As DialogResult
        ' act runs on the second 50 ms tick, once ShowDialog is pumping. From tick 41, about two
        ' seconds in, a still-visible f is closed so that a test cannot hang.
        Dim ticks As Integer = 0
        Dim failure As Exception = Nothing
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ticks += 1
                                   If ticks = 2 Then
                                       Try
                                           act()
                                       Catch ex As Exception
                                           failure = ex
                                           f.Close()
                                       End Try
                                   End If
                                   If ticks > 40 AndAlso f.Visible Then f.Close()
                               End Sub
            t.Start()
            Dim r = f.ShowDialog()
            ' A failure inside act has already closed the dialog. It is rethrown here on the
            ' caller's side, with the original as the inner exception.
            If failure IsNot Nothing Then Throw New Exception("in the dialog: " & failure.Message, failure)
            Return r
        End Using
    End Function

    ''' <summary>Raises a control's protected On... method, as the user's key or mouse would.</summary>
    Public Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' The method is looked up by e's runtime type, so the args passed must fit that On
        ' method's parameter.
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Public Shared Function Find(ByVal f As Control, ByVal name As String) As Control
        ' Searches every descendant by Name and takes the first match; a name with no match
        ' throws.
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        t.Dispose()
    End Sub
End Class
