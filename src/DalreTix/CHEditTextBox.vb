' Wraps an inner TextBox in a themed frame and mirrors its text in both directions with the
' control's own Text. PaintHook draws the frame, resizes the inner box and fixes the height at 21.
' The address, offset, freeze and data-type properties only store values, and the two address
' setters also trigger a repaint.
Imports System.ComponentModel

Namespace DalreTix

Friend NotInheritable Class CHEditTextBox
    Inherits ThemeControl154

#Region " Declarations "
    ''' <summary>
    ''' Declared WithEvents so the TextChanged and KeyPress handlers below can attach by Handles; it
    ''' is added to Controls in the constructor.
    ''' </summary>
    Public WithEvents Txt As New TextBox
    Private _addresstowrite As String
    Private _addressoffset As String
    Private _Freeze As Boolean

    <Description("abc"), Browsable(True)>
    Public Property DataType As DataTypes
        Get
            Return Me._DataType
        End Get
        Set(v As DataTypes)
            Me._DataType = v
        End Set
    End Property

    <DefaultValue(GetType(DataTypes), "Int32")>
    Private _DataType As DataTypes
    Private _maxchars As Integer

    Public Enum DataTypes
        Byte1
        Word
        Int32
        [Float]
        Double1
    End Enum

#End Region

#Region " Properties "

    Public Property AddressToWrite() As String
        Get
            Return _addresstowrite
        End Get
        Set(value As String)
            _addresstowrite = value
            Invalidate()
        End Set
    End Property

    Public Property AddressOffset() As String
        Get
            Return _addressoffset
        End Get
        Set(value As String)
            _addressoffset = value
            Invalidate()
        End Set
    End Property

    Public Property Freeze As Boolean
        Get
            Return Me._Freeze
        End Get
        Set(v As Boolean)
            Me._Freeze = v
        End Set
    End Property

    Public Property MaxCharacters() As Integer
        Get
            Return _maxchars
        End Get
        Set(value As Integer)
            _maxchars = value
            ' Forwarded to MaxLength so the inner box itself enforces the limit.
            Txt.MaxLength = value
        End Set
    End Property

#End Region

#Region " Constructor "

    Sub New()

        With Txt
            .TextAlign = HorizontalAlignment.Left
            .BorderStyle = BorderStyle.None
            ' The offset places the inner box inside the 2-pixel frame that PaintHook draws.
            .Location = New Point(4, 2)
            .Font = New Font("Arial", 7, FontStyle.Regular)
        End With

        Controls.Add(Txt)

        Text = ""
        Txt.Text = ""

        ' The height of 16 lasts only until the first paint, which sets it to 21.
        Size = New Size(150, 16)
    End Sub

#End Region

#Region " Color Hook "

    Protected Overrides Sub ColorHook()
        Txt.ForeColor = Color.Orange
        Txt.BackColor = Color.FromArgb(50, 50, 50)
    End Sub
#End Region

#Region " Draw Control "
    Protected Overrides Sub PaintHook()
        G.Clear(Color.FromArgb(28, 28, 28))

        ' Leaves 4 pixels of horizontal and 4 of vertical space, for example 150×21 gives an inner
        ' box of 142×17; the height is then forced to 21 whatever the designer set.
        Txt.Size = New Size(Width - 8, Height - 4)
        Size = New Size(Width, 21)

        ' Fills the field area, leaving a 2-pixel dark margin for the border and the corners.
        G.FillRectangle(New SolidBrush(Color.FromArgb(50, 50, 50)), New Rectangle(2, 2, Width - 4, Height - 4))

        DrawBorders(New Pen(Color.FromArgb(60, 60, 60)), 1)
        DrawCorners(Color.FromArgb(28, 28, 28), New Rectangle(0, 0, Width - 1, Height - 1))

        If Enabled Then
            Txt.ForeColor = Color.Orange
        Else
            Txt.ForeColor = Color.Silver
        End If
    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' This handler and the next copy text in opposite directions, so an edit on either side
    ''' reaches the other.
    ''' </summary>
    Public Sub TextChngTxtBox() Handles Txt.TextChanged
        Text = Txt.Text
    End Sub

    Public Sub TextChng() Handles Me.TextChanged
        Txt.Text = Text
    End Sub
#End Region

#Region " Keypress "
    Private Sub MyBase_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt.KeyPress

        ' A removal with a new delegate matches an existing one for the same method, so this pair
        ' leaves at most one MyBase_KeyPress subscription on Txt, whose body is empty.
        RemoveHandler Txt.KeyPress, New KeyPressEventHandler(AddressOf MyBase_KeyPress)
        AddHandler Txt.KeyPress, New KeyPressEventHandler(AddressOf MyBase_KeyPress)
    End Sub

#End Region

End Class
End Namespace
