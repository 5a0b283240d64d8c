' Owner-draws a tree with full-width rows, custom expand arrows and connector lines, and mirrors
' the layout when RightToLeft is Yes. The constructor switches to OwnerDrawAll, so OnDrawNode
' paints the background, connector, arrow and text of each node itself and calls DrawModernArrow
' for the chevron. The three colour properties are read on every paint. Expanding or collapsing
' invalidates the whole control so the rows and arrows are repainted.
Imports System.Drawing.Drawing2D

Public Class ModernTreeView
    Inherits TreeView

    ''' <summary>
    ''' Colour for the text of top-level nodes and for the arrows on those nodes.
    ''' </summary>
    Public Property ParentColor As Color = Color.FromArgb(41, 128, 185)
    ''' <summary>
    ''' Fills the selection bar and colours the arrows of nested nodes.
    ''' </summary>
    Public Property AccentColor As Color = Color.FromArgb(39, 174, 96)
    Public Property ChildTextColor As Color = Color.FromArgb(64, 64, 64)

    Public Sub New()
        Me.DoubleBuffered = True
        ' ShowLines is off below because OnDrawNode draws its own connectors, and the 40-pixel
        ' rows leave room for the vertically centred 12-pixel arrow.
        Me.DrawMode = TreeViewDrawMode.OwnerDrawAll
        Me.FullRowSelect = True
        Me.ShowLines = False
        Me.ItemHeight = 40
        Me.Indent = 30
        Me.BorderStyle = BorderStyle.None
        Me.Font = New Font("Segoe UI", 10, FontStyle.Regular)
    End Sub

    Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
        If e.Node Is Nothing Then Exit Sub

        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim isRTL As Boolean = (Me.RightToLeft = Windows.Forms.RightToLeft.Yes)
        Dim isSelected As Boolean = (e.State And TreeNodeStates.Selected) <> 0
        Dim isParent As Boolean = (e.Node.Level = 0)

        ' This rectangle spans the control's full width rather than e.Bounds, so fills cover the
        ' whole row. The fills below take priority in this order: selection, then a node BackColor
        ' that differs from the control's, then the grey fill for top-level nodes.
        Dim nodeRect As New Rectangle(0, e.Bounds.Y, Me.Width, e.Bounds.Height)

        If isSelected Then
            Using selBrush As New SolidBrush(Color.FromArgb(235, 245, 251))
                g.FillRectangle(selBrush, nodeRect)
            End Using

            ' A 5-pixel bar on the leading edge, at x 0 left-to-right and at Width-5
            ' right-to-left.
            Dim strongLineX As Integer = If(isRTL, Me.Width - 5, 0)
            Using accentBrush As New SolidBrush(AccentColor)
                g.FillRectangle(accentBrush, New Rectangle(strongLineX, e.Bounds.Y, 5, e.Bounds.Height))
            End Using

        ElseIf e.Node.BackColor <> Color.Empty AndAlso e.Node.BackColor <> Me.BackColor Then
            Using customBackBrush As New SolidBrush(e.Node.BackColor)
                g.FillRectangle(customBackBrush, nodeRect)
            End Using

        ElseIf isParent Then
            Using parentBgBrush As New SolidBrush(Color.FromArgb(248, 249, 249))
                g.FillRectangle(parentBgBrush, nodeRect)
            End Using
        End If


        Dim indentWidth As Integer = e.Node.Level * Me.Indent
        Dim toggleX As Integer
        Dim textRect As Rectangle

        ' Example with Indent 30 at level 1, left-to-right: indentWidth is 30, toggleX is 35, and
        ' the text starts at 60 with a width of Width-65. Right-to-left, toggleX is Width-65 and
        ' the text runs from 5 to toggleX-5.
        If isRTL Then

            toggleX = Me.Width - indentWidth - 35
            textRect = New Rectangle(5, e.Bounds.Y, toggleX - 10, e.Bounds.Height)
        Else

            toggleX = indentWidth + 5
            textRect = New Rectangle(toggleX + 25, e.Bounds.Y, Me.Width - toggleX - 30, e.Bounds.Height)
        End If


        If e.Node.Level > 0 Then
            Using linePen As New Pen(Color.FromArgb(210, 210, 210), 1)
                Dim midY As Integer = e.Bounds.Y + (e.Bounds.Height \ 2)

                ' With Indent 30 at level 1, left-to-right gives a vertical line at x 25 with a
                ' stub ending at 35, the arrow's x. Right-to-left they fall at Width-25 and
                ' Width-35.
                If isRTL Then
                    Dim vLineX As Integer = Me.Width - indentWidth + (Me.Indent \ 2) - 10
                    g.DrawLine(linePen, vLineX, e.Bounds.Y, vLineX, e.Bounds.Y + e.Bounds.Height)
                    g.DrawLine(linePen, vLineX, midY, vLineX - 10, midY)
                Else
                    Dim vLineX As Integer = indentWidth - (Me.Indent \ 2) + 10
                    g.DrawLine(linePen, vLineX, e.Bounds.Y, vLineX, e.Bounds.Y + e.Bounds.Height)
                    g.DrawLine(linePen, vLineX, midY, vLineX + 10, midY)
                End If
            End Using
        End If

        If e.Node.Nodes.Count > 0 Then
            ' A 12x12 box with its centre on the row's midline.
            Dim arrowY As Integer = e.Bounds.Y + (e.Bounds.Height \ 2) - 6
            Dim arrowRect As New Rectangle(toggleX, arrowY, 12, 12)
            Dim arrowColor As Color = If(isParent, ParentColor, AccentColor)
            DrawModernArrow(g, arrowRect, e.Node.IsExpanded, isRTL, arrowColor)
        End If


        ' Top-level nodes get a bold copy made on each paint and disposed after drawing. Child
        ' nodes use the control's own Font, which must not be disposed here.
        Dim nodeFont As Font = If(isParent, New Font(Me.Font, FontStyle.Bold), Me.Font)
        Dim textColor As Color = If(isParent, ParentColor, ChildTextColor)

        Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter
        If isRTL Then
            flags = flags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
        Else
            flags = flags Or TextFormatFlags.Default
        End If

        TextRenderer.DrawText(g, e.Node.Text, nodeFont, textRect, textColor, flags)
        If isParent Then nodeFont.Dispose()
    End Sub

    Private Sub DrawModernArrow(ByVal g As Graphics, ByVal rect As Rectangle, ByVal isExpanded As Boolean,
                            ByVal isRTL As Boolean, ByVal color As Color)
        Using pen As New Pen(color, 2)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round

            ' Points are offsets inside the 12x12 box. Expanded draws a downward chevron
            ' (0,4)-(6,10)-(12,4). Collapsed points right with (2,2)-(8,6)-(2,10), or left when
            ' mirrored.
            If isExpanded Then

                g.DrawLines(pen, New Point() {
                New Point(rect.X, rect.Y + 4),
                New Point(rect.X + 6, rect.Y + 10),
                New Point(rect.X + 12, rect.Y + 4)
            })
            Else
                If isRTL Then

                    g.DrawLines(pen, New Point() {
                    New Point(rect.X + 10, rect.Y + 2),
                    New Point(rect.X + 4, rect.Y + 6),
                    New Point(rect.X + 10, rect.Y + 10)
                })
                Else

                    g.DrawLines(pen, New Point() {
                    New Point(rect.X + 2, rect.Y + 2),
                    New Point(rect.X + 8, rect.Y + 6),
                    New Point(rect.X + 2, rect.Y + 10)
                })
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Invalidates the whole control rather than the single node, so every row's arrow and
    ''' connectors are repainted after the change.
    ''' </summary>
    Protected Overrides Sub OnAfterExpand(e As TreeViewEventArgs)
        MyBase.OnAfterExpand(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnAfterCollapse(e As TreeViewEventArgs)
        MyBase.OnAfterCollapse(e)
        Me.Invalidate()
    End Sub

End Class
