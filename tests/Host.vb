Imports System.Reflection

''' <summary>
''' Puts a control on a Form as a program would, and paints it or raises its events.
''' </summary>
Module Host
    Function OnForm(ByVal ParamArray controls As Control()) As Form
        Dim F As New Form With {.ClientSize = New Size(400, 300)}
        F.Controls.AddRange(controls)
        F.CreateControl()
        For Each C As Control In controls
            C.CreateControl()
        Next
        Return F
    End Function

    Function Painted(ByVal c As Control) As Bitmap
        Dim B As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(B, New Rectangle(0, 0, c.Width, c.Height))
        Return B
    End Function

    ''' <summary>
    ''' Calls a protected On... handler, as the control's window would on that message.
    ''' </summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    Function LeftDown() As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
    End Function
End Module
