' Custom-painted WinForms controls for a dark theme: two tab controls, a themed container and a
' group box. Each OnPaint draws into an offscreen bitmap the size of the control and copies it to
' the screen with one DrawImage call. It then disposes the bitmap and its Graphics. The two tab
' controls draw the same way and differ only in the colour they clear to: near-black, or Fuchsia,
' the colour CHTheme sets as its TransparencyKey. Both tab painters draw the unselected tabs, then
' the page body, then the selected tab last, so that it sits over the body's top border.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Namespace Warhammer40kArmageddon_TalviNor
''' <summary>
''' Tab control whose strip background is cleared to solid (20,20,20), so the area beside and behind
''' the tabs stays opaque.
''' </summary>
Friend NotInheritable Class CHTabControlNonTransparent
    Inherits TabControl 'TabControl Border Renkini Deiştir.
    Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        DoubleBuffered = True
    End Sub
    ''' <summary>
    ''' Alignment is forced to Top once the handle exists because OnPaint puts the page body at y =
    ''' ItemSize.Height, which assumes the tabs run across the top.
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        Alignment = TabAlignment.Top
    End Sub
    ''' <summary>
    ''' Fill for the page body and the selected tab, and also pushed onto SelectedTab.BackColor so
    ''' the page matches the painted frame.
    ''' </summary>
    Private C1 As Color = Color.FromArgb(35, 38, 43)
    Private C2 As Color = Color.FromArgb(100, 100, 100)
    ''' <summary>
    ''' White at alpha 20, used as a faint highlight line drawn inside or beside the gray C2
    ''' borders.
    ''' </summary>
    Private C3 As Color = Color.FromArgb(20, 255, 255, 255)

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)
        ' SelectedTab is Nothing when there are no pages, so the assignment throws; the empty
        ' Catch lets painting go on and still draw the empty body.
        Try
            SelectedTab.BackColor = C1
        Catch
        End Try
        G.Clear(Color.FromArgb(20, 20, 20))
        For i As Integer = 0 To TabCount - 1
            If i <> SelectedIndex Then
                ' Unselected tabs are moved down 2 px and widened 1 px: a tab rect of (10,2,60,18)
                ' gives TR = (10,4,61,18), so the selected tab stands 2 px taller than its
                ' neighbours.
                Dim TR As Rectangle = New Rectangle(GetTabRect(i).X, GetTabRect(i).Y + 2, GetTabRect(i).Width + 1, GetTabRect(i).Height)
                Dim LGB As LinearGradientBrush

                LGB = New LinearGradientBrush(New Point(TR.X, TR.Y), New Point(TR.X, TR.Y + TR.Height), Color.FromArgb(49, 54, 61), Color.FromArgb(43, 49, 56))
                G.FillRectangle(LGB, TR)
                LGB.Dispose()
                G.DrawRectangle(ToPen(C3), TR)
                ' Gray border inset 1 px inside the C3 outline, so each tab shows a faint outer
                ' edge around a gray inner edge.
                G.DrawRectangle(ToPen(C2), New Rectangle(TR.X + 1, TR.Y + 1, TR.Width - 1, TR.Height))
                G.DrawString(TabPages(i).Text, New Font("Arial", 8, FontStyle.Bold), ToBrush(Color.Orange), TR, New StringFormat() With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
            End If
        Next
        G.FillRectangle(ToBrush(C1), 0, ItemSize.Height, Width, Height)
        ' DrawRectangle covers width+1 by height+1 pixels: with Height 200 and ItemSize.Height 20
        ' the rect is y=20, h=179, so its bottom edge lands on row 199, the last row.
        G.DrawRectangle(ToPen(C2), 0, ItemSize.Height, Width - 1, Height - ItemSize.Height - 1)
        G.DrawRectangle(ToPen(C3), 1, ItemSize.Height + 1, Width - 2, Height - ItemSize.Height - 3)
        If SelectedIndex <> -1 Then
            ' Selected tab is widened 2 px on each side: X=10, Width=60 gives R.X=8, Width=68, so
            ' it overlaps the edges of its neighbours.
            Dim R As Rectangle = New Rectangle(GetTabRect(SelectedIndex).X - 2, GetTabRect(SelectedIndex).Y, GetTabRect(SelectedIndex).Width + 4, GetTabRect(SelectedIndex).Height)
            ' Fill is inset 2 px on the left and top but keeps full height, so it runs 2 px below
            ' the tab rect and can cover the body's top border under the tab, joining tab and
            ' page.
            G.FillRectangle(ToBrush(C1), New Rectangle(R.X + 2, R.Y + 2, R.Width - 2, R.Height))
            ' Only the left, top and right edges are drawn; with no bottom line the tab stays open
            ' into the page.
            G.DrawLine(ToPen(C2), New Point(R.X, R.Y + R.Height - 1), New Point(R.X, R.Y))
            G.DrawLine(ToPen(C2), New Point(R.X, R.Y), New Point(R.X + R.Width, R.Y))
            G.DrawLine(ToPen(C2), New Point(R.X + R.Width, R.Y), New Point(R.X + R.Width, R.Y + R.Height - 1))
            ' The highlight lines repeat the outline 1 px inward.
            G.DrawLine(ToPen(C3), New Point(R.X + 1, R.Y + R.Height - 1), New Point(R.X + 1, R.Y + 1))
            G.DrawLine(ToPen(C3), New Point(R.X + 1, R.Y + 1), New Point(R.X + R.Width - 1, R.Y + 1))
            G.DrawLine(ToPen(C3), New Point(R.X + R.Width - 1, R.Y + 1), New Point(R.X + R.Width - 1, R.Y + R.Height - 1))
            G.DrawString(TabPages(SelectedIndex).Text, New Font("Arial", 8, FontStyle.Bold), ToBrush(Color.Orange), R, New StringFormat() With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
        End If
        e.Graphics.DrawImage(B, 0, 0)
        G.Dispose() : B.Dispose()
    End Sub
End Class
''' <summary>
''' Container whose PaintHook clears to Fuchsia and passes Fuchsia to DrawCorners, the same colour
''' the constructor sets as TransparencyKey.
''' </summary>
Friend NotInheritable Class CHTheme
    Inherits ThemeContainer154
    Sub New()
        TransparencyKey = Color.Fuchsia
    End Sub
    ''' <summary>
    ''' Left empty: the palette is fixed in PaintHook rather than read from configurable colours.
    ''' </summary>
    Protected Overrides Sub ColorHook()

    End Sub
    Protected Overrides Sub PaintHook()
        G.Clear(Color.Fuchsia)
        DrawCorners(Color.Fuchsia)
    End Sub
End Class
''' <summary>
''' Draws exactly as CHTabControlNonTransparent, except that the strip background is cleared to
''' Fuchsia.
''' </summary>
Friend NotInheritable Class CHTabControl
    Inherits TabControl 'TabControl Border Renkini Deiştir.
    Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        DoubleBuffered = True
    End Sub
    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        Alignment = TabAlignment.Top
    End Sub
    Private C1 As Color = Color.FromArgb(35, 38, 43)
    Private C2 As Color = Color.FromArgb(100, 100, 100)
    Private C3 As Color = Color.FromArgb(20, 255, 255, 255)

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)
        Try
            SelectedTab.BackColor = C1
        Catch
        End Try
        ' Fuchsia here matches the TransparencyKey that CHTheme sets.
        G.Clear(Color.Fuchsia)
        For i As Integer = 0 To TabCount - 1
            If i <> SelectedIndex Then
                Dim TR As Rectangle = New Rectangle(GetTabRect(i).X, GetTabRect(i).Y + 2, GetTabRect(i).Width + 1, GetTabRect(i).Height)
                Dim LGB As LinearGradientBrush

                LGB = New LinearGradientBrush(New Point(TR.X, TR.Y), New Point(TR.X, TR.Y + TR.Height), Color.FromArgb(49, 54, 61), Color.FromArgb(43, 49, 56))
                G.FillRectangle(LGB, TR)
                LGB.Dispose()
                G.DrawRectangle(ToPen(C3), TR)
                G.DrawRectangle(ToPen(C2), New Rectangle(TR.X + 1, TR.Y + 1, TR.Width - 1, TR.Height))
                G.DrawString(TabPages(i).Text, New Font("Arial", 8, FontStyle.Bold), ToBrush(Color.Orange), TR, New StringFormat() With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
            End If
        Next
        G.FillRectangle(ToBrush(C1), 0, ItemSize.Height, Width, Height)
        G.DrawRectangle(ToPen(C2), 0, ItemSize.Height, Width - 1, Height - ItemSize.Height - 1)
        G.DrawRectangle(ToPen(C3), 1, ItemSize.Height + 1, Width - 2, Height - ItemSize.Height - 3)
        If SelectedIndex <> -1 Then
            Dim R As Rectangle = New Rectangle(GetTabRect(SelectedIndex).X - 2, GetTabRect(SelectedIndex).Y, GetTabRect(SelectedIndex).Width + 4, GetTabRect(SelectedIndex).Height)
            G.FillRectangle(ToBrush(C1), New Rectangle(R.X + 2, R.Y + 2, R.Width - 2, R.Height))
            G.DrawLine(ToPen(C2), New Point(R.X, R.Y + R.Height - 1), New Point(R.X, R.Y))
            G.DrawLine(ToPen(C2), New Point(R.X, R.Y), New Point(R.X + R.Width, R.Y))
            G.DrawLine(ToPen(C2), New Point(R.X + R.Width, R.Y), New Point(R.X + R.Width, R.Y + R.Height - 1))
            G.DrawLine(ToPen(C3), New Point(R.X + 1, R.Y + R.Height - 1), New Point(R.X + 1, R.Y + 1))
            G.DrawLine(ToPen(C3), New Point(R.X + 1, R.Y + 1), New Point(R.X + R.Width - 1, R.Y + 1))
            G.DrawLine(ToPen(C3), New Point(R.X + R.Width - 1, R.Y + 1), New Point(R.X + R.Width - 1, R.Y + R.Height - 1))
            G.DrawString(TabPages(SelectedIndex).Text, New Font("Arial", 8, FontStyle.Bold), ToBrush(Color.Orange), R, New StringFormat() With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center})
        End If
        e.Graphics.DrawImage(B, 0, 0)
        G.Dispose() : B.Dispose()
    End Sub
End Class
''' <summary>
''' Transparent-backed container drawn as a dark rounded panel, with a header strip that shows Text
''' centred.
''' </summary>
Friend NotInheritable Class CHGroupBox
    Inherits ContainerControl
    Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        DoubleBuffered = True
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)
        ' Header strip: 2 px from the left, 7 px down, 20 px tall. Its width of Width-5 ends it at
        ' x=Width-3, just inside the outline, whose right edge is at Width-2.
        Dim R1 As Rectangle = New Rectangle(2, 7, Width - 5, 20)
        ' Base painting runs before the bitmap is copied, so its output shows wherever the bitmap
        ' stays transparent, outside the rounded shapes.
        MyBase.OnPaint(e)
        G.Clear(Color.Transparent)
        G.SmoothingMode = SmoothingMode.AntiAlias
        Dim LGB As LinearGradientBrush

        ' Gradients span ClientRectangle at 90 degrees, so the shading runs top to bottom across
        ' the whole control, not just the shape being filled.
        LGB = New LinearGradientBrush(ClientRectangle, Color.FromArgb(10, 10, 10), Color.FromArgb(15, 15, 15), 90.0F)
        ' Body starts at y=6, leaving the top rows clear above the header; the outline below is
        ' inset 1 px from it.
        G.FillPath(LGB, Draw.RoundRect(New Rectangle(0, 6, Width - 1, Height - 7), 8))
        LGB.Dispose()
        Dim LGB1 As LinearGradientBrush

        LGB1 = New LinearGradientBrush(ClientRectangle, Color.FromArgb(50, 50, 50), Color.FromArgb(40, 40, 40), 90.0F)
        Dim P1 As New Pen(LGB1)
        G.DrawPath(P1, Draw.RoundRect(New Rectangle(1, 7, Width - 3, Height - 9), 8))
        LGB1.Dispose() : P1.Dispose()

        Dim LG As LinearGradientBrush

        LG = New LinearGradientBrush(R1, Color.FromArgb(30, 30, 30), Color.FromArgb(35, 35, 35), 90.0F)
        G.FillPath(LG, Draw.RoundRect(R1, 8))
        LG.Dispose()
        Dim P2 As New Pen(Color.FromArgb(50, 50, 50))
        G.DrawPath(P2, Draw.RoundRect(R1, 8))
        Dim F As New Font("Arial", 11, FontStyle.Bold)
        ' Text is centred both ways inside R1, the header strip, in bold Arial 11.
        G.DrawString(Text, F, Brushes.Orange, R1, New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})

        e.Graphics.DrawImage(B, 0, 0)
        G.Dispose() : B.Dispose() : F.Dispose() : P2.Dispose()
    End Sub
End Class
End Namespace
