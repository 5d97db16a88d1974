Imports DalreTix
Imports Warhammer40kArmageddon_TalviNor

''' <summary>
''' Shows one themed form holding every control of the library on two tab pages.
''' </summary>
Module Program
    ''' <summary>
    ''' Application.Run shows the form and runs its message loop until it closes. Building the form
    ''' in MainForm lets ExampleTests create and show the same form without starting that loop.
    ''' </summary>
    Sub Main()
        Application.Run(MainForm())
    End Sub

    ''' <summary>
    ''' Controls are nested in this order: form, theme, tab control, pages, then each page's
    ''' controls. Page1 holds the group, edit field, text box and button, and Page2 holds the combo
    ''' box, list box and inner tab control.
    ''' </summary>
    Function MainForm() As Form
        Dim Theme As New CHTheme
        Dim Tabs As New CHTabControl With {.Location = New Point(10, 10), .Size = New Size(480, 300)}
        Dim Page1 As New TabPage("Controls")
        Dim Page2 As New TabPage("Lists")
        Tabs.TabPages.AddRange({Page1, Page2})
        ' The tab control sits inside the theme, and the theme is the only control put on the
        ' form, at the end.
        Theme.Controls.Add(Tabs)

        Dim Group As New CHGroupBox With {.Text = "Options", .Location = New Point(10, 10), .Size = New Size(200, 160)}
        Dim Radio1 As New CHRadio With {.Text = "First", .Location = New Point(10, 40)}
        Dim Radio2 As New CHRadio With {.Text = "Second", .Location = New Point(10, 65)}
        Dim Check As New CHCheckBox With {.Text = "Enabled", .Location = New Point(10, 90)}
        Dim Seperator As New CHSeperator With {.Location = New Point(10, 120), .Size = New Size(180, 10)}
        ' Both radios have Group as their parent, so they are siblings. ListTests shows that
        ' checking one sibling clears the other.
        Group.Controls.AddRange({Radio1, Radio2, Check, Seperator})
        Radio1.Checked = True

        Dim Field As New CHEditField With {.Text = "Address", .Location = New Point(230, 10), .Size = New Size(200, 40)}
        ' FieldTests shows that CHEditField pads its top by the caption's height, so this
        ' Top-docked box starts below the caption.
        Field.Controls.Add(New CHEditTextBox With {.Dock = DockStyle.Top})

        Dim Input As New CHTextBox With {.Text = "New item", .Location = New Point(230, 70)}
        Dim Add As New CHButton With {.Text = "Add", .Location = New Point(340, 70), .Size = New Size(90, 30)}
        Page1.Controls.AddRange({Group, Field, Input, Add})

        Dim Combo As New CHCombobox With {.Location = New Point(10, 10), .Width = 150}
        Combo.Items.AddRange({"Red", "Green", "Blue"})
        Dim List As New CHListbox With {.Location = New Point(10, 50)}
        ' ListTests shows that a list holding only "" treats it as a placeholder, which AddItem
        ' replaces instead of appending to.
        List.SetItems({"One", "Two", "Three"})
        ' The lambda reads Input.Text at click time, so each click appends whatever the box holds
        ' then.
        AddHandler Add.Click, Sub() List.AddItem(Input.Text)

        ' ThemeTests shows this variant paints its strip (20,20,20) where CHTabControl paints
        ' Fuchsia, the colour the theme makes the form's TransparencyKey.
        Dim Inner As New CHTabControlNonTransparent With {.Location = New Point(180, 10), .Size = New Size(280, 200)}
        Inner.TabPages.AddRange({New TabPage("Left"), New TabPage("Right")})
        Page2.Controls.AddRange({Combo, List, Inner})

        Dim F As New Form With {.Text = "CH controls", .ClientSize = New Size(500, 320), .StartPosition = FormStartPosition.CenterScreen}
        ' ThemeContainer154 docks itself to fill its parent, and on this parenting it makes F
        ' borderless and hands F its TransparencyKey.
        F.Controls.Add(Theme)
        Return F
    End Function
End Module
