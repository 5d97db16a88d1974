Imports DalreTix

''' <summary>
''' CHListbox, and the clicked controls of DalreTix: CHRadio and CHButton.
''' </summary>
Public Class ListTests
    <Fact>
    Public Sub ListboxSetsAndReturnsItsItems()
        Dim L As New CHListbox
        L.SetItems({"a", "b"})
        ' SetItems fills LBox, and GetItems returns the same strings in order.
        Assert.Equal({"a", "b"}, L.LBox.Items.Cast(Of String))
        Assert.Equal({"a", "b"}, L.GetItems)
        ' Setting ItemsInBox replaces the earlier items rather than adding to them.
        L.ItemsInBox = {"c"}
        Assert.Equal({"c"}, L.LBox.Items.Cast(Of String))
        Assert.Equal({"c"}, L.GetItems)
        ' SelectedItem is Nothing until LBox has a selection.
        Assert.Null(L.SelectedItem)
        L.LBox.SelectedIndex = 0
        Assert.Equal("c", L.SelectedItem)
    End Sub

    <Fact>
    Public Sub ListboxAddsInPlaceOfTheEmptyPlaceholder()
        Dim L As New CHListbox
        L.SetItems({""})
        ' A list whose only item is "" counts as empty here, so the added item replaces it instead
        ' of following it.
        L.AddItem("x")
        Assert.Equal({"x"}, L.LBox.Items.Cast(Of String))
        L.SetItems({""})
        ' AddRange replaces the placeholder too, leaving just "y" and "z".
        L.AddRange({"y", "z"})
        Assert.Equal({"y", "z"}, L.LBox.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub RadioClickChecksItAndClearsItsSibling()
        Dim A As New CHRadio With {.Checked = True}
        Dim B As New CHRadio With {.Checked = True}
        Dim Changed As New List(Of Object)
        Using F As Form = OnForm(A, B)
            ' Both radios start checked, but once they share a form only one stays checked.
            Assert.Single({A, B}, Function(R) R.Checked)
            AddHandler B.CheckedChanged, AddressOf Changed.Add
            B.Checked = False
            Click(B)
            Assert.True(B.Checked)
            Assert.False(A.Checked)
            ' Changed records each CheckedChanged argument. {B, B} means one raise for setting
            ' False and one for the click. Only B's handler is hooked, so A being cleared adds
            ' nothing here.
            Assert.Equal({B, B}, Changed)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonClicksAndItsBorderFollowsMouseAndEnabled()
        Dim Bt As New CHButton With {.Text = "Go", .Size = New Size(80, 30)}
        Dim Clicks As Integer
        AddHandler Bt.Click, Sub() Clicks += 1
        Dim Border As Func(Of Integer) = Function()
                                             Using B As Bitmap = Painted(Bt)
                                                 ' Pixel (2, 15) is on the button's left border,
                                                 ' halfway down the 30 px height.
                                                 Return B.GetPixel(2, 15).ToArgb
                                             End Using
                                         End Function
        Using F As Form = OnForm(Bt)
            Assert.Equal(Color.Orange.ToArgb, Border())
            ' No window message in this host leads to mouse-enter, so the handler is raised
            ' directly.
            Raise(Bt, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(Color.FromArgb(21, 9, 9).ToArgb, Border())
            LeftDown(Bt)
            Assert.Equal(Color.FromArgb(100, 1, 1).ToArgb, Border())
            LeftUp(Bt)
            Assert.Equal(1, Clicks)
            ' Worked states: idle is Orange, hover is (21,9,9), pressed is (100,1,1), and release
            ' returns to hover after exactly one Click.
            Assert.Equal(Color.FromArgb(21, 9, 9).ToArgb, Border())
            Bt.Enabled = False
            ' Disabling overrides the hover colour with (169,169,169).
            Assert.Equal(Color.FromArgb(169, 169, 169).ToArgb, Border())
        End Using
    End Sub
End Class
