' Stand-in for the form-theme base class of an outside theme library that no registry serves,
' written from what CHTheme calls: it fills the form that it is put on, makes that form
' borderless and hands it its TransparencyKey. Painting goes through ThemeControl154.
MustInherit Class ThemeContainer154
    Inherits ThemeControl154

    Sub New()
        Dock = DockStyle.Fill
    End Sub

    Private _TransparencyKey As Color
    Property TransparencyKey As Color
        Get
            Return _TransparencyKey
        End Get
        Set(ByVal v As Color)
            _TransparencyKey = v
            HandOnToForm()
        End Set
    End Property

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        HandOnToForm()
    End Sub

    Private Sub HandOnToForm()
        Dim F As Form = TryCast(Parent, Form)
        If F Is Nothing Then Return
        F.FormBorderStyle = FormBorderStyle.None
        F.TransparencyKey = _TransparencyKey
    End Sub
End Class
