Namespace DalreTix

Partial Friend NotInheritable Class CHCombobox
    ''' <summary>
    ''' Points of a downward arrow: its top edge runs size.Width to the right of location, and its
    ''' tip lies size.Height below the middle of that edge.
    ''' </summary>
    Private Function Triangle(ByVal location As Point, ByVal size As Size) As Point()
        Return {location, New Point(location.X + size.Width, location.Y), New Point(location.X + size.Width \ 2, location.Y + size.Height)}
    End Function
End Class
End Namespace
