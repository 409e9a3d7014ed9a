Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Interaction
Public Class GenelText
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Contents are selected whether focus comes by Tab or by click.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        SelectAll()
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        SelectAll()
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Select Case KeyAscii
            ' Enter is swallowed and moves the focus to the next control in tab order.
            Case 13 'Enter
                e.Handled = True
                Me.FindForm().SelectNextControl(Me, True, True, True, True)

        End Select
    End Sub
End Class
