Imports Warhammer40kArmageddon_TalviNor

''' <summary>
''' The controls of CHTheme.vb.
''' </summary>
Public Class ThemeTests
    <Fact>
    Public Sub ThemeKeysItsFormAndPaintsFuchsia()
        Dim T As New CHTheme
        Using F As Form = OnForm(T), B As Bitmap = Painted(T)
            ' The theme's TransparencyKey and the borderless style reach the form through
            ' ThemeContainer154 when the theme is put on it.
            Assert.Equal(Color.Fuchsia.ToArgb, F.TransparencyKey.ToArgb)
            Assert.Equal(FormBorderStyle.None, F.FormBorderStyle)
            ' The theme's centre is painted Fuchsia, the key colour, so that area of the form
            ' shows through.
            Assert.Equal(Color.Fuchsia.ToArgb, B.GetPixel(T.Width \ 2, T.Height \ 2).ToArgb)
        End Using
    End Sub

    <Theory>
    <InlineData(True, 0)>
    <InlineData(True, 3)>
    <InlineData(False, 0)>
    <InlineData(False, 3)>
    Public Sub TabControlDrawsItsStripAndFrame(ByVal fuchsia As Boolean, ByVal tabs As Integer)
        Dim T As TabControl = New CHTabControlNonTransparent
        If fuchsia Then T = New CHTabControl
        T.Size = New Size(300, 200)
        For i As Integer = 1 To tabs
            T.TabPages.Add("Tab " & i)
        Next
        Using F As Form = OnForm(T), B As Bitmap = Painted(T)
            Dim Strip As Integer = If(fuchsia, Color.Fuchsia, Color.FromArgb(20, 20, 20)).ToArgb
            ' Pixel (298,1) is in the strip's top-right, past any tab: Fuchsia for CHTabControl
            ' and (20,20,20) for the other variant.
            Assert.Equal(Strip, B.GetPixel(298, 1).ToArgb)
            ' The left frame edge, 50 px below the strip height, is (100,100,100) in both
            ' variants.
            Assert.Equal(Color.FromArgb(100, 100, 100).ToArgb, B.GetPixel(0, T.ItemSize.Height + 50).ToArgb)
            If tabs > 0 Then
                Assert.Equal(Color.FromArgb(35, 38, 43).ToArgb, B.GetPixel(T.GetTabRect(0).X + 2, 3).ToArgb)
                ' Inside the first tab the colour is (35,38,43). Inside the second tab it is
                ' anything but the strip colour.
                Assert.NotEqual(Strip, B.GetPixel(T.GetTabRect(1).X + 3, T.GetTabRect(1).Y + 4).ToArgb)
            End If
        End Using
    End Sub

    <Fact>
    Public Sub GroupBoxDrawsItsTitleAndLeavesItsCornersClear()
        Dim G As New CHGroupBox With {.Text = "Title", .Size = New Size(200, 100)}
        Using F As Form = OnForm(G), B As Bitmap = Painted(G)
            ' Somewhere in the title band from (2,7), 195 by 20, there is orange.
            Assert.Contains(Pixels(B, New Rectangle(2, 7, 195, 20)), AddressOf IsOrange)
            Assert.InRange(B.GetPixel(10, 9).R, CByte(30), CByte(35))
            ' The corner pixels (0,6) and (199,99) show the form's BackColor, so nothing is drawn
            ' over them.
            Assert.Equal(F.BackColor.ToArgb, B.GetPixel(0, 6).ToArgb)
            Assert.Equal(F.BackColor.ToArgb, B.GetPixel(199, 99).ToArgb)
        End Using
    End Sub
End Class
