Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Interaction
Public Class OzelDateTimePicker
    Inherits System.Windows.Forms.DateTimePicker
    Public Sub New()
        Format = DateTimePickerFormat.Long
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Select Case KeyAscii

            ' Enter is swallowed and moves the focus to the next control in tab order.
            Case 13 'Enter
                e.Handled = True
                Me.FindForm().SelectNextControl(Me, True, True, True, True)

            ' Space sets the picker to today's date.
            Case 32
                Value = Today
                e.Handled = True

        End Select
    End Sub

End Class
