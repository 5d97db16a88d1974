' Acts as a container that paints its Text as a label strip across the top and reserves that strip
' through Padding, so child controls sit below it. The strip height is the font size plus 4, used
' both when painting and when setting Padding on Resize.
#Region " Namespaces "

Imports System.Drawing.Drawing2D
#End Region

Namespace DalreTix

Public Class CHEditField
    Inherits ContainerControl

#Region " Declarations "
    Private _dark As Boolean


#End Region

#Region " Properties "

    Public Property Dark() As Boolean
        Get
            Return _dark
        End Get
        Set(ByVal v As Boolean)
            _dark = v
        End Set
    End Property

#End Region

    Sub New()
        ' Because Opaque skips erasing the background, the Paint handler clears the whole bitmap
        ' itself.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.Opaque Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

        Font = New Font("Arial", 7)
        Size = New Size(150, 50)
    End Sub

#Region " Draw Control "
    Private Sub CHEditField_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' With the default 7-point font the strip is 11 pixels high, and the text is centred in it
        ' and raised by one pixel.
        Dim LabelHeight As Integer = Me.Font.Size + 4
        Dim B As New Bitmap(Width, Height)
        Dim G As Graphics = Graphics.FromImage(B)
        G.Clear(BackColor)
        With G
            .SmoothingMode = SmoothingMode.HighQuality

            ' Text
            Dim S As SizeF
            S = .MeasureString(Text, Font)

            If Enabled Then
                .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias ' Smooth text
                .DrawString(Text, Font, Brushes.Orange, 4, CSng(LabelHeight / 2 - S.Height / 2 - 1)) ' Text
            Else
                .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias ' Smooth text
                .DrawString(Text, Font, Brushes.Silver, 4, CSng(LabelHeight / 2 - S.Height / 2 - 1)) ' Text
            End If
        End With
        e.Graphics.DrawImage(B, 0, 0)
        G.Dispose() : B.Dispose()
    End Sub
#End Region

#Region " Padding Handler "
    Private Sub UpdatePadding() Handles Me.Resize
        ' The top padding uses the same font size plus 4 as the painted strip, so children start
        ' below the label; it is recalculated only on Resize, not when the font changes.
        Padding = New Padding(1, CInt(Font.Size + 4), 1, 2)
        Refresh()
    End Sub
#End Region

End Class
End Namespace
