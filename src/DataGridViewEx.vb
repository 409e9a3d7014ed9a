' Makes Enter in the grid act like Tab, moving to the next cell. Both the dialog-key path and the
' grid-key path are handled.
Imports System.Windows.Forms

Public Class DataGridViewEx
    Inherits DataGridView

    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewEx
        '
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Masking off modifiers lets Shift+Enter match too, and passing the full keyData on keeps
        ' Shift for backward movement.
        Dim key = keyData And Keys.KeyCode
        If key = Keys.Enter Then
            Return ProcessTabKey(keyData)
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        If e.KeyCode = Keys.Enter Then
            Return ProcessTabKey(e.KeyData)
        Else
            Return MyBase.ProcessDataGridViewKey(e)
        End If
    End Function

End Class
