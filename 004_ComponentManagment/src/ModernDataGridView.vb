''' <summary>
''' A DataGridView that styles itself once in its constructor and then tracks hover for each row. On
''' entry a light tint is written into the row's own style, and on exit the colour from the
''' alternating-row scheme is written back.
''' </summary>
Public Class ModernDataGridView
    Inherits DataGridView

    Public Sub New()
        Me.DoubleBuffered = True
        ApplyModernStyle()
    End Sub

    Private Sub ApplyModernStyle()
        ' Rows use full-row, single selection with no row headers. The custom header colours only
        ' show because EnableHeadersVisualStyles is off, which stops the system theme from
        ' overriding them.
        Me.AllowUserToResizeRows = False
        Me.BackgroundColor = Color.White
        Me.BorderStyle = BorderStyle.None
        Me.CellBorderStyle = DataGridViewCellBorderStyle.Single

        Me.GridColor = Color.FromArgb(224, 224, 224)
        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        Me.RowHeadersVisible = False

        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.MultiSelect = False
        Me.EnableHeadersVisualStyles = False

        Dim headerStyle As New DataGridViewCellStyle
        headerStyle.BackColor = Color.FromArgb(41, 128, 185)
        headerStyle.ForeColor = Color.White
        headerStyle.Font = New Font("Segoe UI", 10.5, FontStyle.Bold)
        headerStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.ColumnHeadersDefaultCellStyle = headerStyle
        Me.ColumnHeadersHeight = 40

        Dim cellStyle As New DataGridViewCellStyle
        cellStyle.BackColor = Color.White
        cellStyle.ForeColor = Color.FromArgb(64, 64, 64)
        cellStyle.Font = New Font("Segoe UI", 9.5)
        cellStyle.SelectionBackColor = Color.FromArgb(52, 152, 219)
        cellStyle.SelectionForeColor = Color.White

        Me.DefaultCellStyle = cellStyle

        Me.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 247, 250)

        Me.RowTemplate.Height = 35

        ' This is set after the earlier GridColor, so this lighter grey is the value the grid
        ' keeps.
        Me.GridColor = Color.FromArgb(230, 230, 230)
    End Sub

    Protected Overrides Sub OnCellMouseEnter(e As DataGridViewCellEventArgs)
        MyBase.OnCellMouseEnter(e)
        If e.RowIndex > -1 Then
            Me.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.FromArgb(235, 245, 251) ' تظليل السطر بلون فاتح جداً
        End If
    End Sub

    ''' <summary>
    ''' Restores by index parity: even rows get white and odd rows get the tint used by
    ''' AlternatingRowsDefaultCellStyle, so a hovered row looks as it did before. The header row
    ''' reports index -1 and is skipped.
    ''' </summary>
    Protected Overrides Sub OnCellMouseLeave(e As DataGridViewCellEventArgs)
        MyBase.OnCellMouseLeave(e)
        If e.RowIndex > -1 Then
            If e.RowIndex Mod 2 = 0 Then
                Me.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.White
            Else
                Me.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.FromArgb(245, 247, 250)
            End If
        End If
    End Sub
End Class
