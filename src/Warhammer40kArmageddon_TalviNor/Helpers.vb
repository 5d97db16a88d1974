Imports System.Drawing.Drawing2D
Namespace Warhammer40kArmageddon_TalviNor
''' <summary>
''' Pen and brush shorthands used by the controls of CHTheme.vb.
''' </summary>
Friend Module Helpers
    Function ToPen(ByVal color As Color) As Pen
        Return New Pen(color)
    End Function
    Function ToBrush(ByVal color As Color) As Brush
        Return New SolidBrush(color)
    End Function
End Module
Friend Module Draw
    ''' <summary>
    ''' Outline of a rectangle whose corners are quarter circles of the given radius.
    ''' </summary>
    Function RoundRect(ByVal rectangle As Rectangle, ByVal radius As Integer) As GraphicsPath
        Dim P As New GraphicsPath
        Dim D As Integer = radius * 2
        P.AddArc(rectangle.X, rectangle.Y, D, D, 180, 90)
        P.AddArc(rectangle.Right - D, rectangle.Y, D, D, 270, 90)
        P.AddArc(rectangle.Right - D, rectangle.Bottom - D, D, D, 0, 90)
        P.AddArc(rectangle.X, rectangle.Bottom - D, D, D, 90, 90)
        P.CloseFigure()
        Return P
    End Function
End Module
End Namespace
