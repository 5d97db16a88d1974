Imports System.Reflection

' Windows Forms under Mono starts its X11 driver once and is not safe to use from parallel tests.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts controls on a shown Form as a program would, then paints them, reads their pixels, or
''' hands them the window messages of a click or of typing.
''' </summary>
Module Host
    Const WM_LBUTTONDOWN As Integer = &H201, WM_LBUTTONUP As Integer = &H202, WM_CHAR As Integer = &H102

    Function OnForm(ByVal ParamArray controls As Control()) As Form
        Dim F As New Form With {.ClientSize = New Size(400, 300)}
        F.Controls.AddRange(controls)
        F.Show()
        Return F
    End Function

    Function Painted(ByVal c As Control) As Bitmap
        Dim B As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(B, New Rectangle(0, 0, c.Width, c.Height))
        Return B
    End Function

    ''' <summary>
    ''' The pixels of r, or of the whole bitmap when r is empty, row by row.
    ''' </summary>
    Function Pixels(ByVal b As Bitmap, Optional ByVal r As Rectangle = Nothing) As List(Of Color)
        If r.IsEmpty Then r = New Rectangle(0, 0, b.Width, b.Height)
        Dim All As New List(Of Color)
        For y As Integer = r.Top To r.Bottom - 1
            For x As Integer = r.Left To r.Right - 1
                All.Add(b.GetPixel(x, y))
            Next
        Next
        Return All
    End Function

    Function IsOrange(ByVal c As Color) As Boolean
        Return CInt(c.R) - c.B > 150
    End Function

    ''' <summary>
    ''' Calls a protected On... handler where no window message leads to it.
    ''' </summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    Sub Send(ByVal c As Control, ByVal msg As Integer, Optional ByVal wParam As Integer = 0)
        Dim M As Message = Message.Create(c.Handle, msg, New IntPtr(wParam), New IntPtr(5 + (5 << 16)))
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {M})
    End Sub

    Sub LeftDown(ByVal c As Control)
        Send(c, WM_LBUTTONDOWN, 1)
    End Sub

    Sub LeftUp(ByVal c As Control)
        Send(c, WM_LBUTTONUP)
    End Sub

    Sub Click(ByVal c As Control)
        LeftDown(c)
        LeftUp(c)
    End Sub

    ''' <summary>
    ''' Types text at the end of the box, one WM_CHAR a character.
    ''' </summary>
    Sub Type(ByVal box As TextBox, ByVal text As String)
        box.SelectionStart = box.TextLength
        For Each C As Char In text
            Send(box, WM_CHAR, AscW(C))
        Next
    End Sub
End Module
