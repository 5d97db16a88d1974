' Supplies a dark, orange-accented set of themed WinForms controls: a list box, a separator, a
' radio button, a check box, a button and a text box, each built on ThemeControl154. Each class
' overrides PaintHook to draw its look and overrides ColorHook, which is empty in all but two of
' them. The list box and text box host a real child control (ListBox or TextBox) and keep its size
' and contents in step with the outer control. The radio button clears every sibling CHRadio in
' the same parent when it becomes checked, so radios sharing a container behave as one group.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace DalreTix
    Friend NotInheritable Class CHListbox
        Inherits ThemeControl154
        ''' <summary>
        ''' The hosted ListBox holds the items actually shown and drawn; the outer control only
        ''' paints the frame around it.
        ''' </summary>
        Public WithEvents LBox As New ListBox
        Sub New()
            Controls.Add(LBox)
            Size = New Size(125, 150)
            LBox.BackColor = Color.FromArgb(33, 33, 33)
            LBox.BorderStyle = BorderStyle.None
            ' With OwnerDrawVariable set, every row is drawn by the DrawItem handler below rather
            ' than by the ListBox itself.
            LBox.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
            LBox.Location = New Point(9, 8)
            LBox.ForeColor = Color.White
            LBox.ItemHeight = 15
            LBox.Items.Clear()
            LBox.IntegralHeight = False
            Invalidate()
        End Sub
        ''' <summary>
        ''' Holds the array last passed to SetItems or ItemsInBox. AddItem and AddRange change only
        ''' LBox.Items, so after they run, GetItems and ItemsInBox no longer match what the box
        ''' shows.
        ''' </summary>
        Private __Items() As String = {""}
        Public Function GetItems() As String()
            Return __Items
        End Function
        ''' <summary>
        ''' Replaces the whole contents: it clears LBox and then adds the given array. It does the
        ''' same work as the ItemsInBox setter.
        ''' </summary>
        Public Sub SetItems(ByVal value As String())
            __Items = value
            LBox.Items.Clear()
            Invalidate()
            LBox.Items.AddRange(value)
            Invalidate()
        End Sub
        Public Property ItemsInBox() As String()
            Get
                Return __Items
            End Get
            Set(ByVal value As String())
                __Items = value
                LBox.Items.Clear()
                Invalidate()
                LBox.Items.AddRange(value)
                Invalidate()
            End Set
        End Property
        Public ReadOnly Property SelectedItem As String
            Get
                ' Returns Nothing when no row is selected, and also when the selected item is not
                ' a String.
                Return CType(LBox.SelectedItem, String)
            End Get
        End Property
        Protected Overrides Sub ColorHook()
        End Sub
        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            ' Fits the inner list inside the frame. A later PaintHook sets LBox.Size to Width-7 by
            ' Height-7, which replaces these values. For the default 125x150, a resize gives
            ' 111x128 and the next paint gives 118x143.
            LBox.Width = Width - 14
            LBox.Height = Height - 22
        End Sub
        Protected Overrides Sub PaintHook()
            G.Clear(Color.FromArgb(19, 19, 19))
            ' Paints a silver-to-dark gradient edge along the top, left and right sides before the
            ' outline rectangles are drawn over it.
            DrawGradient(Color.Silver, Color.FromArgb(33, 33, 33), 1, 1, Width \ 2, 12, True)
            DrawGradient(Color.Silver, Color.FromArgb(33, 33, 33), 1, 8, 14, Height \ 2)
            DrawGradient(Color.Silver, Color.FromArgb(33, 33, 33), Width - 2, 1, 1, Height \ 2, True)
            DrawGradient(Color.Silver, Color.FromArgb(33, 33, 33), Width - 2, Height \ 2, 1, Height \ 2)
            G.DrawRectangle(Pens.Black, 1, 1, Width - 3, Height - 3)
            G.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(33, 33, 33)), 1, 1, Width - 2, Height - 2)
            LBox.Size = New Size(Width - 7, Height - 7)
        End Sub
        Private Sub DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles LBox.DrawItem
            ' The ListBox raises DrawItem with Index -1 when it has no row to draw, for example
            ' when it is empty, so there is nothing to index.
            If e.Index < 0 Then Exit Sub
            e.DrawBackground()
            e.DrawFocusRectangle()
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                If LBox.Items.Count > 0 Then
                    e.Graphics.FillRectangle(Brushes.Black, e.Bounds)
                    ' The highlight is 75 px wider than the row bounds, so the selection band
                    ' keeps going past the visible row width.
                    Dim ItemArea As New Rectangle(e.Bounds.Location, New Size(e.Bounds.Width + 75, e.Bounds.Height))
                    ' With ItemHeight 15 the lighter top band is CInt(15 / 1.25 - 1) = 11 px tall,
                    ' leaving the lower 4 px as plain gradient.
                    Dim TopHalfArea As New Rectangle(ItemArea.Location, New Size(ItemArea.Width, CInt(ItemArea.Height / 1.25 - 1)))
                    Dim G1 As Drawing2D.LinearGradientBrush = New LinearGradientBrush(New Point(ItemArea.X, ItemArea.Y), New Point(ItemArea.X, ItemArea.Y + ItemArea.Height), Color.FromArgb(100, 95, 95), Color.FromArgb(18, 18, 18))
                    Dim HatchB As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, Color.FromArgb(21, Color.FromArgb(21, 21, 21)), Color.Transparent)
                    e.Graphics.FillRectangle(G1, ItemArea)
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(63, Color.FromArgb(63, 63, 48))), TopHalfArea)
                    e.Graphics.FillRectangle(HatchB, ItemArea)
                    G1.Dispose()
                    ' All three branches draw the same orange label 6 px below the row top in the
                    ' outer control's Font, so only the background shows whether a row is
                    ' selected.
                    e.Graphics.DrawString(ChrW(3) & LBox.Items(e.Index).ToString, Font, Brushes.Orange, e.Bounds.X, e.Bounds.Y + 6)
                Else
                    e.Graphics.DrawString(ChrW(3) & LBox.Items(e.Index).ToString, Font, Brushes.Orange, e.Bounds.X, e.Bounds.Y + 6)
                End If
            Else
                e.Graphics.DrawString(ChrW(3) & LBox.Items(e.Index).ToString, Font, Brushes.Orange, e.Bounds.X, e.Bounds.Y + 6)
            End If
        End Sub
        Public Sub AddRange(ByVal items() As Object)
            ' Removes the first entry equal to "" if there is one, so a blank placeholder row is
            ' dropped before real items are added.
            LBox.Items.Remove("")
            LBox.Items.AddRange(items)
            Invalidate()
        End Sub
        Public Sub AddItem(ByVal item As Object)
            LBox.Items.Remove("")
            LBox.Items.Add(item)
            Invalidate()
        End Sub
    End Class
    Friend NotInheritable Class CHSeperator
        Inherits ThemeControl154
        Sub New()
            Transparent = True
            BackColor = Color.Transparent
            ' LockHeight and LockWidth are ThemeControl154 settings. Either orientation sets both
            ' to 0, so changing Orientation only changes how PaintHook draws.
            LockHeight = 0
        End Sub
        Private _Orientation As Orientation
        Public Property Orientation As Orientation
            Get
                Return _Orientation
            End Get
            Set(ByVal v As Orientation)
                _Orientation = v
                If v = Windows.Forms.Orientation.Horizontal Then
                    LockHeight = 0
                    LockWidth = 0
                Else
                    LockHeight = 0
                    LockWidth = 0
                End If
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub ColorHook()
        End Sub
        Protected Overrides Sub PaintHook()
            G.Clear(BackColor)
            Dim Blend As New ColorBlend
            Dim Blend2 As New ColorBlend
            ' Black stays solid between 10% and 90% of the length and fades to transparent over
            ' the first and last 10%.
            Blend.Positions = {0.0F, 0.1F, 1.0F - 0.1F, 1.0F}
            ' The orange overlay fades in over the first quarter and out over the last quarter,
            ' and is solid in between.
            Blend2.Positions = {0.0F, 0.25F, 0.5F, 0.75F, 1.0F}
            Blend.Colors = {Color.Transparent, Color.Black, Color.Black, Color.Transparent}
            Blend2.Colors = {Color.Transparent, Color.Orange, Color.Orange, Color.Orange, Color.Transparent}
            If _Orientation = Windows.Forms.Orientation.Horizontal Then
                DrawGradient(Blend, 0, 0, Width, Height)
                DrawGradient(Blend2, 0, 0, Width, Height)
            Else
                ' The vertical case passes an explicit 0.0F angle; the horizontal case uses the
                ' overload without one.
                DrawGradient(Blend, 0, 0, Width, Height, 0.0F)
                DrawGradient(Blend2, 0, 0, Width, Height, 0.0F)
            End If
        End Sub
    End Class
    <DefaultEvent("CheckedChanged")> _
    Friend NotInheritable Class CHRadio
        Inherits ThemeControl154
        Private X As Integer
        Sub New()
            Size = New Size(18, 18)
            BackColor = Color.Transparent
        End Sub
        Private _Checked As Boolean
        Property Checked As Boolean
            Get
                Return _Checked
            End Get
            Set(ByVal v As Boolean)
                ' The field is set before InvalidateControls runs, because that method only clears
                ' siblings while this radio is checked. CheckedChanged is raised on every
                ' assignment, even when the value does not change.
                _Checked = v
                InvalidateControls()
                RaiseEvent CheckedChanged(Me)
                Invalidate()
            End Set
        End Property
        Event CheckedChanged(ByVal sender As Object)
        Protected Overrides Sub OnCreation()
            ' A radio that was checked before its handle existed skipped sibling clearing in the
            ' setter, so the clearing runs here once the handle exists.
            InvalidateControls()
        End Sub
        Private Sub InvalidateControls()
            ' Unchecking a sibling calls its setter with False; its own InvalidateControls then
            ' returns here at once, so clearing never recurses further.
            If Not IsHandleCreated OrElse Not _Checked Then Return
            ' Only controls in the same Parent are affected, so radios in different containers
            ' form separate groups.
            For Each C As Control In Parent.Controls
                If C IsNot Me AndAlso TypeOf C Is CHRadio Then
                    DirectCast(C, CHRadio).Checked = False
                End If
            Next
        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Clicking a radio that is already checked changes nothing and raises no event; only
            ' another radio can uncheck it.
            If Not _Checked Then Checked = True
            MyBase.OnMouseDown(e)
        End Sub
        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            X = e.X
            Invalidate()
        End Sub
        Protected Overrides Sub ColorHook()
        End Sub
        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            MyBase.OnTextChanged(e)
            ' The width becomes the 16 px glyph plus the measured text width, converted to
            ' Integer; text measuring 40.4 px gives a width of 56.
            Width = 16 + CreateGraphics.MeasureString(Text, Font).Width
        End Sub
        Protected Overrides Sub PaintHook()
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            G.Clear(BackColor)
            ' Draws a 16 px ring; a checked radio also gets a 10 px orange dot inset 3 px. The
            ' label starts at x = 19.
            G.DrawEllipse(New Pen(Color.FromArgb(33, 33, 33)), 0, 1, 16, 16)
            If _Checked Then
                G.FillEllipse(New SolidBrush(Color.Orange), 3, 4, 10, 10)
            End If
            G.DrawString(Text, Font, Brushes.Orange, 19.0F, 1.0F)
        End Sub
    End Class
    <DefaultEvent("CheckedChanged")> _
    Friend NotInheritable Class CHCheckBox
        Inherits ThemeControl154
        Private X As Integer
        Sub New()
            Size = New Size(18, 18)
            BackColor = Color.Transparent
        End Sub
        Private _Checked As Boolean
        Property Checked As Boolean
            Get
                Return _Checked
            End Get
            Set(ByVal v As Boolean)
                _Checked = v
                RaiseEvent CheckedChanged(Me)
                Invalidate()
            End Set
        End Property
        Event CheckedChanged(ByVal sender As Object)
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Each mouse press flips the state and raises CheckedChanged through the setter.
            Checked = Not _Checked
            MyBase.OnMouseDown(e)
        End Sub
        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            X = e.X
            Invalidate()
        End Sub
        Protected Overrides Sub ColorHook()
        End Sub
        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            MyBase.OnTextChanged(e)
            Width = 16 + CreateGraphics.MeasureString(Text, Font).Width
        End Sub
        Protected Overrides Sub PaintHook()
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            G.Clear(BackColor)
            G.DrawRectangle(New Pen(Color.FromArgb(33, 33, 33)), 0, 0, 16, 16)
            If _Checked Then
                ' The mark is √, which Tahoma holds, so no symbol font is needed.
                G.DrawString(ChrW(&H221A), New System.Drawing.Font("Tahoma", 6.0F, FontStyle.Bold), Brushes.Orange, 0.0F, 1.0F)
            End If
            G.DrawString(Text, Font, Brushes.Orange, 19.0F, 1.0F)
        End Sub
    End Class
    Friend NotInheritable Class CHButton
        Inherits ThemeControl154
        Private C1, C2, C3, C4, C5, C6 As Color
        Private B1, B2 As SolidBrush
        Private P1, P2 As Pen
        Sub New()
            ' Stores the named colors through ThemeControl154. ColorHook reads them back into the
            ' C, B and P fields.
            SetColor("CC1", 54, 54, 54)
            SetColor("CC2", 31, 31, 31)
            SetColor("CC3", 25, 25, 25)
            SetColor("CC4", 25, 25, 25)
            SetColor("CC5", 96, 96, 96)
            SetColor("CC6", 33, 33, 33)
            SetColor("CCB1", 14, 14, 14)
            SetColor("CCB2", Color.Orange)
            SetColor("CCP1", Color.Orange)
            SetColor("CCP2", 96, 96, 96)
        End Sub
        Protected Overrides Sub ColorHook()
            C1 = Me.GetColor("CC1")
            C2 = Me.GetColor("CC2")
            C3 = Me.GetColor("CC3")
            C4 = Me.GetColor("CC4")
            C5 = Me.GetColor("CC5")
            C6 = Me.GetColor("CC6")
            B1 = New SolidBrush(Me.GetColor("CCB1"))
            B2 = New SolidBrush(Me.GetColor("CCB2"))
            P1 = New Pen(Me.GetColor("CCP1"))
            P2 = New Pen(Me.GetColor("CCP2"))
        End Sub
        Protected Overrides Sub PaintHook()
            G.Clear(Color.FromArgb(19, 19, 19))
            ' Draws the outer dark border; the inner border drawn next varies with State and
            ' Enabled.
            DrawBorders(New Pen(Color.FromArgb(33, 33, 33)))
            If Enabled Then
                Select Case State
                    Case MouseState.Down
                        DrawBorders(New Pen(Color.FromArgb(100, 1, 1)), 2)
                        ' When pressed, the text is drawn at vertical offset 0; all other states
                        ' use -1, so the label moves down 1 px while the button is held.
                        DrawText(Brushes.Orange, HorizontalAlignment.Center, 0, 0, Nothing)
                    Case MouseState.Over
                        DrawBorders(New Pen(Color.FromArgb(21, 9, 9)), 2)
                        DrawText(Brushes.Orange, HorizontalAlignment.Center, 0, -1, Nothing)
                    Case Else
                        DrawBorders(New Pen(Color.Orange), 2)
                        DrawText(Brushes.Orange, HorizontalAlignment.Center, 0, -1, Nothing)
                End Select
            Else
                ' A disabled button ignores the mouse state and draws a grey border with silver
                ' text.
                DrawBorders(New Pen(Color.FromArgb(169, 169, 169)), 2)
                DrawText(Brushes.Silver, HorizontalAlignment.Center, 0, -1, Nothing)
            End If
        End Sub
    End Class
    Friend NotInheritable Class CHTextBox
        Inherits ThemeControl154
        Public WithEvents Txt As New TextBox
        Sub New()
            Txt.TextAlign = HorizontalAlignment.Center
            Txt.BorderStyle = BorderStyle.None
            ' The inner TextBox sits at (5, 8) inside the painted frame. PaintHook sizes it to
            ' Width-11 by Height-14, so the default 100x30 gives an 89x16 text area.
            Txt.Location = New Point(5, 8)
            Txt.Font = New System.Drawing.Font("Tahoma", 9.0F, FontStyle.Regular)
            Controls.Add(Txt)
            Text = ""
            Txt.Text = ""
            Size = New Size(100, 30)
        End Sub
        Private _Multiline As Boolean
        Property Multiline As Boolean
            Get
                Return _Multiline
            End Get
            Set(ByVal v As Boolean)
                _Multiline = v
                Txt.Multiline = v
            End Set
        End Property
        Private _PassMask As Boolean
        Property UsePasswordMask As Boolean
            Get
                Return _PassMask
            End Get
            Set(ByVal v As Boolean)
                _PassMask = v
                Txt.UseSystemPasswordChar = v
            End Set
        End Property
        Private _maxchars As Integer
        Property MaxCharacters As Integer
            Get
                Return _maxchars
            End Get
            Set(ByVal v As Integer)
                _maxchars = v
                Txt.MaxLength = v
            End Set
        End Property
        Protected Overrides Sub ColorHook()
            Txt.ForeColor = Color.Orange
            Txt.BackColor = Color.FromArgb(50, 50, 50)
        End Sub
        Protected Overrides Sub PaintHook()
            G.Clear(Color.FromArgb(19, 19, 19))
            Txt.Size = New Size(Width - 11, Height - 14)
            ' In single-line mode the height is forced back to 30 on every paint. In multiline
            ' mode any height set by the caller is kept.
            Select Case Multiline
                Case False
                    Size = New Size(Width, 30)
                Case True
                    Size = New Size(Width, Height)
            End Select
            If Enabled Then
                ' This overrides the ForeColor set in ColorHook, so a disabled box shows silver
                ' text.
                Txt.ForeColor = Color.Orange
            Else
                Txt.ForeColor = Color.Silver
            End If
            G.FillRectangle(New SolidBrush(Color.FromArgb(15, 15, 15)), New Rectangle(4, 4, Width - 8, Height - 8))
            DrawBorders(New Pen(Color.FromArgb(33, 33, 33)), 2)
            ' DrawCorners paints the frame's corners in the 19,19,19 background color.
            DrawCorners(Color.FromArgb(19, 19, 19), New Rectangle(5, 5, Width - 9, Height - 9))
        End Sub
        ''' <summary>
        ''' Copies each edit in the inner TextBox up to the control's own Text, so reading Text
        ''' returns what the user typed.
        ''' </summary>
        Public Sub TextChngTxtBox() Handles Txt.TextChanged
            Text = Txt.Text
        End Sub
        ''' <summary>
        ''' This is the other direction of the sync: setting Text on the outer control pushes the
        ''' value into the inner TextBox.
        ''' </summary>
        Public Sub TextChng() Handles MyBase.TextChanged
            Txt.Text = Text
        End Sub
    End Class
End Namespace
