Imports Warhammer40kArmageddon_TalviNor

Public Class ThemeTests
    <Fact>
    Public Sub ThemeKeysItsFormAndPaintsFuchsia()
        Using F As New Form With {.Size = New Size(200, 150)}
            Dim T As New CHTheme
            F.Controls.Add(T)
            F.CreateControl()
            Assert.Equal(Color.Fuchsia.ToArgb, F.TransparencyKey.ToArgb)
            Using B As New Bitmap(T.Width, T.Height)
                T.DrawToBitmap(B, New Rectangle(0, 0, T.Width, T.Height))
                Assert.Equal(Color.Fuchsia.ToArgb, B.GetPixel(T.Width \ 2, T.Height \ 2).ToArgb)
            End Using
        End Using
    End Sub
End Class
