Imports DalreTix
Imports Warhammer40kArmageddon_TalviNor

''' <summary>
''' The example's form, as its Sub Main shows it.
''' </summary>
Public Class ExampleTests
    ''' <summary>
    ''' Returns every descendant of c but not c itself, each child placed just before its own
    ''' descendants.
    ''' </summary>
    Private Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(Child) All(Child).Prepend(Child))
    End Function

    <Fact>
    Public Sub ExampleDrawsEveryControlAndItsButtonAddsTheText()
        Using F As Form = Program.MainForm()
            F.Show()
            Dim Tabs As TabControl = All(F).OfType(Of CHTabControl).Single()
            For Each Page As TabPage In Tabs.TabPages
                ' Each page is selected before its controls are painted, so both pages' contents
                ' are drawn while shown. A paint error surfaces as an exception, and each bitmap
                ' is only disposed.
                Tabs.SelectedTab = Page
                For Each C As Control In All(Page).Prepend(Tabs)
                    Painted(C).Dispose()
                Next
            Next
            All(F).OfType(Of CHTextBox).Single().Text = "Typed"
            ' Click sends a button-down and a button-up message, so the Add handler runs just as
            ' it would for a mouse click.
            Click(All(F).OfType(Of CHButton).Single())
            Assert.Contains("Typed", All(F).OfType(Of CHListbox).Single().LBox.Items.Cast(Of String))
        End Using
    End Sub
End Class
