Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.Interaction
Public Class OzelCombobox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()

        ' Only list items can be chosen, and typed text is not kept.
        DropDownStyle = ComboBoxStyle.DropDownList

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
