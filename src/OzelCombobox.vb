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

            ' Enter is swallowed and sent as Tab to move to the next control.
            Case 13 'Enter
                e.Handled = True
                SendKeys.Send("{TAB}")

        End Select

    End Sub

End Class
