''' <summary>Jobs 1 and 2: the start, the login and the main window.</summary>
Public Class BaslangicTests

    <Fact>
    Public Sub ProgramAcilirVeGirisIster()
        LoggedIn()
        Assert.True(LoginShownWithMenuHidden)
        Run(Sub()
                Assert.Equal("ARAS", KULLANICI)
                Assert.True(MyProject.Forms.MDIForm1.MenuStrip.Visible)
                Assert.Equal(6, MyProject.Forms.MDIForm1.TreeView1.Nodes.Count)
            End Sub)
    End Sub

End Class
