' A right-aligned text box that accepts only digits and one comma. It regroups whole numbers as
' they are typed and tidies the text when focus leaves.
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Strings
Imports System.Windows.Forms
Public Class NumericText
    Inherits System.Windows.Forms.TextBox

    Public Sub New()
        TextAlign = HorizontalAlignment.Right
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Me.FindForm().SelectNextControl(Me, True, True, True, True)
        End If

    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' The first matching case wins, so comma (44) is handled before the "<= 43" range. Digits
        ' 48–57 fall through and are accepted.
        Select Case KeyAscii

            Case 8 'BackSpace

            Case 44 ',
                ' A second comma is refused once one is present.
                If Text Like "*,*" Then e.Handled = True

            Case 45 '-
                e.Handled = True

            Case 46 '.
                e.Handled = True

            Case 47 '/
                e.Handled = True

            ' This range blocks letters and most control characters, while BackSpace was already
            ' let through above.
            Case Is >= 58, Is <= 43
                e.Handled = True

        End Select
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        Try

            ' Once a comma is typed, regrouping stops, so the decimal part can be entered.
            If Text = "" Then Exit Sub
            If Text Like "*,*" Then Exit Sub
            SelectionStart = Len(Text)
            If Text <> "" Then
                ' The number is reformatted with grouping and no decimals for the current culture.
                ' The new Text raises this event again. Parse errors are swallowed below.
                Text = FormatNumber(CDbl(Text), 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        Try

            ' A dangling comma such as "12," becomes "12", and empty text becomes "0". This runs
            ' before the base call, so Leave handlers see the tidied value.
            If Microsoft.VisualBasic.Right(Text, 1) = "," Then Text = Microsoft.VisualBasic.Left(Text, Len(Text) - 1)
            If Text = "" Then
                Text = "0"
            End If
        Catch ex As Exception

        End Try
        MyBase.OnLeave(e)
    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        SelectAll()
    End Sub
End Class
