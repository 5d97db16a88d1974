' Draws a dark, owner-drawn drop-down list: OnPaint renders the closed box into an off-screen
' bitmap, and OnDrawItem paints each entry of the open list. The mouse handlers keep the cursor's
' X in a field and repaint, so OnPaint can shade the arrow strip or the text area while the left
' button is held. The style is forced back to DropDownList on every paint, because the
' DropDownClosed handler briefly switches it to Simple.
Namespace DalreTix

' Create the control
Partial Friend NotInheritable Class CHCombobox
    Inherits ComboBox

    ' Member variables
    Dim X As Integer

    ' Constructor
    Sub New()
        ' UserPaint sends all drawing of the closed box through OnPaint; double buffering together
        ' with AllPaintingInWmPaint keeps repaints from flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' OwnerDrawVariable makes the open list call OnDrawItem for each entry.
        DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
        ItemHeight = 21
        BackColor = Color.FromArgb(50, 50, 50)
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ' Hook handlers
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e) ' Fire build in handler
        ' X lets OnPaint choose which region to shade, and Invalidate repaints on every move so
        ' the shading follows the cursor.
        X = e.X
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e) ' Fire build in handler
        ' Resetting X means a later paint no longer shades the arrow strip.
        X = 0
        Invalidate()
    End Sub

    ' Draw the actual control
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Restores DropDownList if a paint arrives while the DropDownClosed handler has the style
        ' set to Simple.
        If DropDownStyle <> ComboBoxStyle.DropDownList Then DropDownStyle = ComboBoxStyle.DropDownList
        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)
        G.Clear(Color.FromArgb(50, 50, 50))

        Dim Y As Integer
        ' The measured height is rounded to Integer and used to centre the text, for example
        ' Height 21 and Y 15 give 21\2 - 15\2 = 10 - 7 = 3.
        Y = G.MeasureString("A", Font).Height

        If Enabled Then
            ' Shows the selected item, then the first item if nothing is selected, then the
            ' placeholder "A" when the list is empty.
            If SelectedIndex <> -1 Then
                G.DrawString(Items(SelectedIndex).ToString, Font, New SolidBrush(Color.Orange), 4, Height \ 2 - Y \ 2) ' Text
            ElseIf Items Is Nothing = False And Items.Count > 0 Then
                G.DrawString(Items(0).ToString, Font, New SolidBrush(Color.Orange), 4, Height \ 2 - Y \ 2) ' Text
            Else
                G.DrawString("A", Font, New SolidBrush(Color.Orange), 4, Height \ 2 - Y \ 2) ' Text
            End If
            ' The same shape is filled twice, first in black one pixel right and one pixel down,
            ' then in the state colour on top, so the black shows as a shadow.
            G.FillPolygon(Brushes.Black, Triangle(New Point(Width - 13, Height \ 2), New Size(5, 3))) ' Arrow
            G.FillPolygon(Brushes.Orange, Triangle(New Point(Width - 14, Height \ 2 - 1), New Size(5, 3))) ' Arrow
        Else
            If SelectedIndex <> -1 Then
                G.DrawString(Items(SelectedIndex).ToString, Font, New SolidBrush(Color.Silver), 4, Height \ 2 - Y \ 2) ' Text
            ElseIf Items Is Nothing = False And Items.Count > 0 Then
                G.DrawString(Items(0).ToString, Font, New SolidBrush(Color.Silver), 4, Height \ 2 - Y \ 2) ' Text
            Else
                G.DrawString("A", Font, New SolidBrush(Color.Silver), 4, Height \ 2 - Y \ 2) ' Text
            End If
            G.FillPolygon(Brushes.Black, Triangle(New Point(Width - 13, Height \ 2), New Size(5, 3))) ' Arrow
            G.FillPolygon(Brushes.Silver, Triangle(New Point(Width - 14, Height \ 2 - 1), New Size(5, 3))) ' Arrow
        End If

        ' Draw pressed highlight
        If MouseButtons = Windows.Forms.MouseButtons.Left And X > Width - 20 Then
            G.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.Black)), Width - 20, 1, Width - 1, Height - 1)
        ElseIf MouseButtons = Windows.Forms.MouseButtons.Left And X < Width - 20 And (X < 0) = False Then
            G.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.Black)), 1, 1, Width - 20, Height - 1)
        End If

        ' Draw borders
        G.DrawRectangle(New Pen(Color.FromArgb(60, 60, 60)), 0, 0, Width - 2, Height - 1)
        ' Overdraws the rectangle's right side, at x = Width-2 below the top pixel, in the
        ' background colour, so no border line shows on the right.
        G.DrawLine(New Pen(Color.FromArgb(50, 50, 50)), Width - 2, 1, Width - 2, Height)

        ' Finalize
        e.Graphics.DrawImage(B, 0, 0)
        G.Dispose() : B.Dispose()
    End Sub
    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        ' An index of -1 has no item to draw.
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        ' The selected look needs State to equal exactly Selected or exactly
        ' Selected|Checked|Focus; any other combination, such as Selected|Focus, is drawn as
        ' normal.
        If e.State = DrawItemState.Selected Or e.State = (DrawItemState.Selected Or DrawItemState.Checked Or DrawItemState.Focus) Then
            ' Selected
            e.Graphics.FillRectangle(Brushes.Black, e.Bounds)
            Dim SelectedRect As New Rectangle(e.Bounds.Location, New Size(e.Bounds.Width - 1, e.Bounds.Height))
            ' The gradient runs from lighter at the top to darker at the bottom over a rectangle
            ' one pixel narrower than the bounds, so the black fill beneath shows as a one-pixel
            ' right edge.
            Dim g As New Drawing2D.LinearGradientBrush(New Point(SelectedRect.X, SelectedRect.Y), New Point(SelectedRect.X, SelectedRect.Y + SelectedRect.Height), Color.FromArgb(80, 80, 80), Color.FromArgb(60, 60, 60))
            e.Graphics.FillRectangle(g, SelectedRect)
            g.Dispose()
            ' The leading space indents the text, and the +2 lowers it inside the 21-pixel row.
            e.Graphics.DrawString(" " + Items(e.Index).ToString, Font, Brushes.White, e.Bounds.X, e.Bounds.Y + 2)
        Else
            ' Normal
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(50, 50, 50)), e.Bounds)
            e.Graphics.DrawString(" " + Items(e.Index).ToString, Font, Brushes.Orange, e.Bounds.X, e.Bounds.Y + 2)
        End If
        MyBase.OnDrawItem(e)
    End Sub

    ''' <summary>
    ''' Switches the style to Simple, lets DoEvents process pending messages, then switches back;
    ''' OnPaint also restores DropDownList if a paint happens in between.
    ''' </summary>
    Private Sub CHCombobox_DropDownClosed(sender As Object, e As EventArgs) Handles MyBase.DropDownClosed
        DropDownStyle = ComboBoxStyle.Simple
        Application.DoEvents()
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ' Methods
    Private Sub CHCombobox_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        ' Repaints the closed box whenever its displayed text changes.
        Invalidate()
    End Sub
End Class
End Namespace
