Imports DalreTix

''' <summary>
''' The editing controls of DalreTix: CHEditField, CHEditTextBox, CHTextBox and CHCombobox.
''' </summary>
Public Class FieldTests
    <Fact>
    Public Sub EditFieldKeepsChildrenBelowItsCaption()
        Dim E As New CHEditField With {.Text = "Caption"}
        Dim Child As New TextBox With {.Dock = DockStyle.Top}
        E.Controls.Add(Child)
        Using F As Form = OnForm(E)
            ' The font is changed after the form is shown, so the padding must follow a font
            ' change and not just the first layout.
            E.Font = New Font("Arial", 10)
            E.Size = New Size(160, 60)
            ' With Arial 10 the caption's padding is 14 px, and the Top-docked child starts
            ' exactly there.
            Assert.Equal(14, E.Padding.Top)
            Assert.Equal(14, Child.Top)
        End Using
    End Sub

    <Fact>
    Public Sub EditFieldCaptionIsOrangeOnlyWhenEnabled()
        ' A black background lets the caption's orange pass IsOrange, which needs red to exceed
        ' blue by more than 150.
        Dim E As New CHEditField With {.Text = "Caption", .BackColor = Color.Black}
        Dim Caption As New Rectangle(0, 0, 60, 12)
        Using F As Form = OnForm(E)
            Using B As Bitmap = Painted(E)
                Assert.Contains(Pixels(B, Caption), AddressOf IsOrange)
            End Using
            E.Enabled = False
            Using B As Bitmap = Painted(E)
                Assert.DoesNotContain(Pixels(B, Caption), AddressOf IsOrange)
                ' Once disabled, the caption has no orange but still has pixels whose blue channel
                ' is above 100.
                Assert.Contains(Pixels(B, Caption), Function(C) C.B > 100)
            End Using
        End Using
    End Sub

    <Theory>
    <InlineData(True, 21)>
    <InlineData(False, 30)>
    Public Sub TextBoxesMirrorTheirTextAndForceTheirHeight(ByVal edit As Boolean, ByVal height As Integer)
        ' T is declared as Object so the same calls bind late to the Txt, MaxCharacters and Height
        ' of either type.
        Dim T As Object = New CHTextBox
        If edit Then T = New CHEditTextBox
        Dim Inner As TextBox = T.Txt
        Using F As Form = OnForm(T)
            T.Text = "ab"
            Assert.Equal("ab", Inner.Text)
            T.MaxCharacters = 3
            ' With "ab" already in the box and a limit of 3, typing "cd" keeps only "c". T.Text
            ' reads back the inner box's "abc".
            Type(Inner, "cd")
            Assert.Equal("abc", T.Text)
            T.Height = 50
            ' Asking for height 50 is overridden by the time a paint has run: CHEditTextBox ends
            ' at 21 and CHTextBox at 30.
            Painted(T).Dispose()
            Assert.Equal(height, T.Height)
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxMasksItsInnerBox()
        Dim T As New CHTextBox With {.Text = "secret"}
        Using F As Form = OnForm(T)
            Dim Plain As List(Of Color) = Pixels(Painted(T.Txt))
            T.UsePasswordMask = True
            ' The inner box's pixels change once the mask is on, while Text still returns the
            ' plain "secret".
            Assert.NotEqual(Plain, Pixels(Painted(T.Txt)))
            Assert.Equal("secret", T.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ComboboxStaysADropDownList()
        Dim C As New CHCombobox
        Using F As Form = OnForm(C)
            C.DropDownStyle = ComboBoxStyle.DropDown
            ' After a paint, a DropDown style set from outside reads back as DropDownList.
            Painted(C).Dispose()
            Assert.Equal(ComboBoxStyle.DropDownList, C.DropDownStyle)
        End Using
    End Sub

    ''' <summary>
    ''' Each of the first three boxes shows "A": as its selected item, as its first item, and as
    ''' the placeholder of an empty list. A box whose selected item is not a String shows that
    ''' item's text.
    ''' </summary>
    <Fact>
    Public Sub ComboboxShowsTheSelectedOrFirstItemOrA()
        Dim Selected As New CHCombobox, First As New CHCombobox, Empty As New CHCombobox, Other As New CHCombobox
        Selected.Items.AddRange({"B", "A"})
        First.Items.AddRange({"A", "B"})
        Other.Items.Add("B")
        Dim Record As New CHCombobox, RecordText As New CHCombobox
        Record.Items.Add(New Point(1, 2))
        RecordText.Items.Add(New Point(1, 2).ToString)
        ' Worked cases: Selected shows item 1, "A". First has no selection and shows its first
        ' item, "A". Empty shows the placeholder "A". Other shows "B", so its pixels differ.
        ' Record paints the same as a box holding Point(1, 2)'s ToString text.
        Using F As Form = OnForm(Selected, First, Empty, Other, Record, RecordText)
            Selected.SelectedIndex = 1
            Record.SelectedIndex = 0
            Dim Shown As List(Of Color) = Pixels(Painted(Empty))
            Assert.Equal(Shown, Pixels(Painted(Selected)))
            Assert.Equal(Shown, Pixels(Painted(First)))
            Assert.NotEqual(Shown, Pixels(Painted(Other)))
            Assert.Equal(Pixels(Painted(RecordText)), Pixels(Painted(Record)))
        End Using
    End Sub
End Class
