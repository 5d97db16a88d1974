Imports DalreTix

''' <summary>
''' The mends of controls that gave a wrong result.
''' </summary>
Public Class MendTests
    <Fact>
    Public Sub SeperatorDrawsItsOrangeLineInBothOrientations()
        Dim H As New CHSeperator With {.Size = New Size(100, 10)}
        Dim V As New CHSeperator With {.Orientation = Orientation.Vertical, .Size = New Size(10, 100)}
        Using F As Form = OnForm(H, V), BH As Bitmap = Painted(H), BV As Bitmap = Painted(V)
            ' The sampled pixels sit at the middle of each separator, (50,5) across and (5,50)
            ' down, so both orientations must draw there.
            Assert.Equal(Color.Orange.ToArgb, BH.GetPixel(50, 5).ToArgb)
            Assert.Equal(Color.Orange.ToArgb, BV.GetPixel(5, 50).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub CheckBoxClickTogglesAndLeavesRadiosAlone()
        Dim R As New CHRadio
        Dim C As New CHCheckBox
        Using F As Form = OnForm(R, C)
            ' The radio is checked first so that the checkbox clicks can be seen not to clear it.
            R.Checked = True
            ' Box covers the 15 by 15 check square from (1,1). Orange appears there only while the
            ' box is checked.
            Dim Box As New Rectangle(1, 1, 15, 15)
            Click(C)
            Assert.True(C.Checked)
            Assert.True(R.Checked)
            Assert.True(Pixels(Painted(C), Box).Exists(AddressOf IsOrange))
            Click(C)
            Assert.False(C.Checked)
            Assert.False(Pixels(Painted(C), Box).Exists(AddressOf IsOrange))
        End Using
    End Sub

    <Fact>
    Public Sub MultilineTextBoxKeepsItsHeightAndInnerLines()
        Dim T As New CHTextBox With {.Multiline = True}
        Using F As Form = OnForm(T)
            T.Size = New Size(100, 60)
            Painted(T).Dispose()
            Assert.True(T.Txt.Multiline)
            ' A multiline CHTextBox keeps the 60 px it was given after a paint, where a
            ' single-line one is forced to 30.
            Assert.Equal(60, T.Height)
            ' The inner box is 14 px shorter than the outer one: 60 minus 14 gives 46.
            Assert.Equal(46, T.Txt.Height)
        End Using
    End Sub

    <Fact>
    Public Sub ListboxHighlightsTheSelectedItem()
        Dim L As New CHListbox
        Using F As Form = OnForm(L)
            L.SetItems({"One", "Two"})
            L.LBox.SelectedIndex = 0
            Using B As Bitmap = Painted(L.LBox)
                ' Pixel (2,1) lies in the first, selected row. Its colour must differ from the
                ' system highlight and have red above 60.
                Dim Top As Color = B.GetPixel(2, 1)
                Assert.NotEqual(SystemColors.Highlight.ToArgb, Top.ToArgb)
                Assert.True(Top.R > 60, Top.ToString)
            End Using
        End Using
    End Sub
End Class
