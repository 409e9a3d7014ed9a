''' <summary>Jobs 1 and 2: the start, the login and the main window.</summary>
Public Class BaslangicTests

    <Fact>
    Public Sub ProgramAcilirVeGirisIster()
        LoggedIn()
        Assert.True(LoginShownWithMenuHidden)
        Run(Sub()
                ' Once logged in as ARAS, the main menu strip must be visible and TreeView1 must
                ' hold exactly six top-level nodes.
                Assert.Equal("ARAS", KULLANICI)
                Assert.True(MyProject.Forms.MDIForm1.MenuStrip.Visible)
                Assert.Equal(6, MyProject.Forms.MDIForm1.TreeView1.Nodes.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnaPencereMenuleriCalisir()
        LoggedIn()
        ' Two task windows are opened so the tile commands below have two MDI children to arrange
        ' and compare.
        Dim a As Form = OpenTask("44 - Şirketlerarası Cari Hesap Kartları Transferi")
        Dim b As Form = OpenTask("45 - Şirketlerarası Stok Kartları Transferi")
        Run(Sub()
                Dim m As MDIForm1 = MyProject.Forms.MDIForm1
                ' Each view item toggles its bar, so it is clicked twice, leaving the layout as it
                ' was for the later steps.
                m.ToolBarToolStripMenuItem.PerformClick()
                Assert.False(m.ToolStrip.Visible)
                m.ToolBarToolStripMenuItem.PerformClick()
                Assert.True(m.ToolStrip.Visible)
                m.StatusBarToolStripMenuItem.PerformClick()
                Assert.False(m.StatusStrip.Visible)
                ' The second click on the status bar item has no assert; it only restores the
                ' strip.
                m.StatusBarToolStripMenuItem.PerformClick()
                m.SolPanelToolStripMenuItem.PerformClick()
                Assert.False(m.Panel1.Visible)
                m.SolPanelToolStripMenuItem.PerformClick()
                Assert.True(m.Panel1.Visible)
                m.ToolStripButton2.PerformClick()
                Assert.True(m.TreeView2.Visible And Not m.TreeView1.Visible)
                m.ToolStripButton1.PerformClick()
                Assert.True(m.TreeView1.Visible And Not m.TreeView2.Visible)
                ' Vertical tiling puts the two windows side by side (equal Top, different Left),
                ' and horizontal tiling stacks them (equal Left, different Top).
                m.TileVerticalToolStripMenuItem.PerformClick()
                Assert.Equal(a.Top, b.Top)
                Assert.NotEqual(a.Left, b.Left)
                m.TileHorizontalToolStripMenuItem.PerformClick()
                Assert.Equal(a.Left, b.Left)
                Assert.NotEqual(a.Top, b.Top)
                ' The calculator and notepad items are only clicked and nothing about them is
                ' checked, so these two lines fail the test only if a click throws.
                m.HesapMakinesiToolStripMenuItem.PerformClick()
                m.NotDefteriToolStripMenuItem.PerformClick()
                ' Close All must leave no MDI children, a and b included.
                m.CloseAllToolStripMenuItem.PerformClick()
                Assert.Empty(m.MdiChildren)
            End Sub)
    End Sub

End Class
