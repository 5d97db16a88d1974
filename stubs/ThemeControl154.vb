' Stand-in for the base class of an outside theme library that no registry serves. It holds only
' the members that the controls of src/ call, written from those calls: each paint, PaintHook
' draws on G, an off-screen bitmap of the control's size, which is then put on screen.
Imports System.Drawing.Drawing2D

Enum MouseState As Byte
    None
    Over
    Down
End Enum

MustInherit Class ThemeControl154
    Inherits Control

    Protected G As Graphics
    Private _State As MouseState
    Private _ColorsHooked As Boolean
    Private ReadOnly Colors As New Dictionary(Of String, Color)

    Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    ''' <summary>
    ''' Reads the colours before the first paint and again before the paint after each SetColor.
    ''' </summary>
    Protected MustOverride Sub ColorHook()
    Protected MustOverride Sub PaintHook()

    ''' <summary>
    ''' Runs once the control's handle exists.
    ''' </summary>
    Protected Overridable Sub OnCreation()
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        OnCreation()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Not _ColorsHooked Then
            _ColorsHooked = True
            ColorHook()
        End If
        Using B As New Bitmap(Width, Height)
            G = Graphics.FromImage(B)
            PaintHook()
            G.Dispose()
            e.Graphics.DrawImage(B, 0, 0)
        End Using
    End Sub

#Region " Mouse State "
    Protected ReadOnly Property State As MouseState
        Get
            Return _State
        End Get
    End Property

    Private Sub SetState(ByVal value As MouseState)
        If _State = value Then Return
        _State = value
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        SetState(MouseState.Over)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        SetState(MouseState.None)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        SetState(MouseState.Down)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        SetState(MouseState.Over)
    End Sub
#End Region

#Region " Colors "
    Protected Sub SetColor(ByVal name As String, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        SetColor(name, Color.FromArgb(r, g, b))
    End Sub

    Protected Sub SetColor(ByVal name As String, ByVal value As Color)
        Colors(name) = value
        _ColorsHooked = False
        Invalidate()
    End Sub

    Protected Function GetColor(ByVal name As String) As Color
        Return Colors(name)
    End Function
#End Region

#Region " Size And Background "
    Private _Transparent As Boolean
    ''' <summary>
    ''' True gives the control a Transparent BackColor, so the parent shows behind it.
    ''' </summary>
    Property Transparent As Boolean
        Get
            Return _Transparent
        End Get
        Set(ByVal v As Boolean)
            _Transparent = v
            If v Then BackColor = Color.Transparent
        End Set
    End Property

    Private _LockWidth, _LockHeight As Integer
    ''' <summary>
    ''' A lock other than 0 fixes that size; 0 leaves it free.
    ''' </summary>
    Property LockWidth As Integer
        Get
            Return _LockWidth
        End Get
        Set(ByVal v As Integer)
            _LockWidth = v
            If v <> 0 Then Width = v
        End Set
    End Property

    Property LockHeight As Integer
        Get
            Return _LockHeight
        End Get
        Set(ByVal v As Integer)
            _LockHeight = v
            If v <> 0 Then Height = v
        End Set
    End Property

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        If _LockWidth <> 0 Then width = _LockWidth
        If _LockHeight <> 0 Then height = _LockHeight
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
#End Region

#Region " Drawing "
    ''' <summary>
    ''' A rectangle round the control, inset by offset on every side.
    ''' </summary>
    Protected Sub DrawBorders(ByVal p As Pen, Optional ByVal offset As Integer = 0)
        G.DrawRectangle(p, offset, offset, Width - offset * 2 - 1, Height - offset * 2 - 1)
    End Sub

    ''' <summary>
    ''' The four corner pixels of r, as DrawRectangle would outline it, or of the whole control.
    ''' </summary>
    Protected Sub DrawCorners(ByVal c As Color, Optional ByVal r As Rectangle = Nothing)
        If r.IsEmpty Then r = New Rectangle(0, 0, Width - 1, Height - 1)
        Using B As New SolidBrush(c)
            G.FillRectangle(B, r.X, r.Y, 1, 1)
            G.FillRectangle(B, r.Right, r.Y, 1, 1)
            G.FillRectangle(B, r.X, r.Bottom, 1, 1)
            G.FillRectangle(B, r.Right, r.Bottom, 1, 1)
        End Using
    End Sub

    ''' <summary>
    ''' Fills the rectangle with a linear gradient at angle degrees, top to bottom by default.
    ''' </summary>
    Protected Sub DrawGradient(ByVal blend As ColorBlend, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal angle As Single = 90)
        Dim R As New Rectangle(x, y, width, height)
        Using B As New LinearGradientBrush(R, Color.Empty, Color.Empty, angle)
            B.InterpolationColors = blend
            G.FillRectangle(B, R)
        End Using
    End Sub

    Protected Sub DrawGradient(ByVal c1 As Color, ByVal c2 As Color, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal angle As Single = 90)
        DrawGradient(New ColorBlend() With {.Colors = {c1, c2}, .Positions = {0.0F, 1.0F}}, x, y, width, height, angle)
    End Sub

    ''' <summary>
    ''' Draws Text aligned in the control, centred vertically and moved by x and y, in font or,
    ''' when that is Nothing, in the control's Font.
    ''' </summary>
    Protected Sub DrawText(ByVal b As Brush, ByVal alignment As HorizontalAlignment, ByVal x As Integer, ByVal y As Integer, ByVal font As Font)
        font = If(font, Me.Font)
        Dim S As SizeF = G.MeasureString(Text, font)
        Dim Left As Single
        Select Case alignment
            Case HorizontalAlignment.Center
                Left = (Width - S.Width) / 2
            Case HorizontalAlignment.Right
                Left = Width - S.Width
        End Select
        G.DrawString(Text, font, b, Left + x, (Height - S.Height) / 2 + y)
    End Sub
#End Region

End Class
