''' <summary>
''' MDI shell window whose left panel holds a menu tree that opens tool windows as MDI children. On
''' load the menu bar, toolbar and left panel are hidden, and the login form is shown modally.
''' LoadEt fills TreeView1 with numbered group and item nodes. Double-clicking a node, or pressing
''' Enter on it, calls Sec, which compares the node's text with fixed strings and shows the matching
''' form inside this parent. Two tab handlers switch the panel between TreeView1 (with Panel2 and
''' Panel3) and TreeView2, and the visible tree's height is recomputed on each switch and on every
''' resize so that it fills Panel1 below the tab buttons.
''' </summary>
Public Class MDIForm1

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub
    Private m_ChildFormNumber As Integer = 0

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Visibility follows the item's Checked state as it stands when the click handler runs, so
        ' the menu check mark and the toolbar stay in step.
        Me.ToolStrip.Visible = Me.ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        Me.StatusStrip.Visible = Me.StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        Dim ChildForm As Form
        ' MdiChildren returns an array snapshot, so closing each child inside the loop does not
        ' change the collection being enumerated.
        For Each ChildForm In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Panel1's width follows the splitter's left edge; dragging the splitter to x = 250 makes
        ' Panel1 250 pixels wide.
        Panel1.Width = Splitter1.Left
    End Sub


    ''' <summary>
    ''' This runs on ToolStripButton1 clicks. It shows TreeView1 together with Panel2 and Panel3 and
    ''' hides TreeView2.
    ''' </summary>
    Private Sub Tab1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        TreeView1.Visible = True
        Panel2.Visible = True
        Panel3.Visible = True
        TreeView2.Visible = False
        ' TreeView1 gets the space left after both tab buttons and both panels. With Panel1 at
        ' 600, tabs at 30 each and panels at 40 each, the tree is 600 - 30 - 30 - 40 - 40 = 460
        ' high.
        TreeView1.Height = Panel1.Height - Tab1.Height - Tab2.Height - Panel2.Height - Panel3.Height
    End Sub

    Private Sub MDIForm1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only the visible tree is resized here. A hidden tree keeps its old height until its tab
        ' handler recomputes it.
        If TreeView1.Visible = True Then
            TreeView1.Height = Panel1.Height - Tab1.Height - Tab2.Height - Panel2.Height - Panel3.Height
        End If
        If TreeView2.Visible = True Then
            ' TreeView2 shares the space with only the two tab buttons, because Panel2 and Panel3
            ' are hidden whenever it is shown.
            TreeView2.Height = Panel1.Height - Tab1.Height - Tab2.Height
        End If
    End Sub

    Private Sub ViewMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewMenu.Click
    End Sub


    Private Sub HesapMakinesiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HesapMakinesiToolStripMenuItem.Click
        Try
            ' The C: path is tried first and the D: path only if starting the first one throws. If
            ' both fail, the error is swallowed and the user sees nothing.
            Process.Start("C:\Windows\System32\Calc.exe")
        Catch ex As Exception
            Try
                Process.Start("D:\Windows\System32\Calc.exe")
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Tries Notepad on drive C first, then on drive D, as the calculator does.
    ''' </summary>
    Private Sub NotDefteriToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotDefteriToolStripMenuItem.Click
        Try
            Process.Start("C:\Windows\System32\notepad.exe")
        Catch ex As Exception
            Try
                ' A failure on the D: path is swallowed as well, so no error from this handler
                ' reaches the user.
                Process.Start("D:\Windows\System32\notepad.exe")
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    Private Sub MDIForm1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The menu, toolbar and left panel start hidden, and ShowDialog blocks until the login
        ' form closes, so the shell stays bare while that dialog is open.
        MenuStrip.Visible = False
        ToolStrip.Visible = False
        Panel1.Visible = False


        LoginForm1.ShowDialog()


    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        Sec()
    End Sub

    ''' <summary>
    ''' Both the Tab2 button and ToolStripButton2 land here, and either one switches the panel to
    ''' TreeView2.
    ''' </summary>
    Private Sub Tab2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab2.Click, ToolStripButton2.Click
        TreeView2.Visible = True
        TreeView1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        TreeView2.Height = Panel1.Height - Tab1.Height - Tab2.Height
    End Sub

    Private Sub SolPanelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolPanelToolStripMenuItem.Click
        ' The check mark is flipped here in code, and Panel1's visibility is kept equal to it.
        If SolPanelToolStripMenuItem.Checked = True Then
            SolPanelToolStripMenuItem.Checked = False
            Panel1.Visible = False
        Else : SolPanelToolStripMenuItem.Checked = True
            Panel1.Visible = True
            ' Focus moves to TextBox1 only when the panel is being shown.
            TextBox1.Focus()
        End If

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Pressing Enter only clears the text box; the typed text is not used anywhere else.
        If e.KeyCode = Keys.Enter Then
            TextBox1.Text = ""
        End If

    End Sub

    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Sec()
        End If
    End Sub

    ''' <summary>
    ''' Both trees are cleared first, so calling this again rebuilds the menu instead of appending
    ''' duplicates. TreeView1 is made the visible tab and sized with the same formula as Tab1_Click.
    ''' </summary>
    Sub LoadEt()
        TreeView1.Nodes.Clear()
        TreeView2.Nodes.Clear()
        TreeView1.Visible = True
        TreeView2.Visible = False
        TreeView1.Height = Panel1.Height - Tab1.Height - Tab2.Height - Panel2.Height - Panel3.Height

        ' Group nodes use image index 1 and item nodes use 0. Sec dispatches on node Text, not on
        ' the keys given here, so any label change must be mirrored in Sec's string comparisons.
        TreeView1.Nodes.Add("K", "1- Şirket İşlemleri", 1, 1)
        ' Children are attached by the root's position: Nodes(0) is the first group added.
        ' Inserting a new group before another one shifts every later index.
        TreeView1.Nodes(0).Nodes.Add("SIRA", "11 - Şirket Açılış", 0, 0)
        TreeView1.Nodes(0).Nodes.Add("SIRAY", "12 - Şirket Şifresi", 0, 0)

        TreeView1.Nodes.Add("K", "2- Kullanıcı İşlemleri", 1, 1)
        TreeView1.Nodes(1).Nodes.Add("KULA", "21 - Kullanıcı Açılış", 0, 0)
        TreeView1.Nodes(1).Nodes.Add("KULS", "22 - Kullanıcı Şifresi", 0, 0)
        TreeView1.Nodes(1).Nodes.Add("KULY", "23 - Kullanıcı Yetkilendirme", 0, 0)

        TreeView1.Nodes.Add("K", "3- Genel Ayarlar", 1, 1)
        TreeView1.Nodes(2).Nodes.Add("ONT", "31 - Ondalık Tanımlar", 0, 0)


        TreeView1.Nodes.Add("K", "4- Transfer İşlemleri", 1, 1)
        TreeView1.Nodes(3).Nodes.Add("KULTR", "41 - Kullanıcı Ayarları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRTTR", "42 - Şirket Tanımları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRKODTR", "43 - Şirketlerarası Kod Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRCHKTR", "44 - Şirketlerarası Cari Hesap Kartları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRSTKTR", "45 - Şirketlerarası Stok Kartları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRMHKTR", "46 - Şirketlerarası Muhasebe Hesap Kartları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRMENTTR", "47 - Şirketlerarası Muhasebe Entegrasyon Tanımları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRMGKTR", "48 - Şirketlerarası Muhasebe Grup Kartları Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRODPTR", "49 - Şirketlerarası Ödeme Planı Transferi", 0, 0)
        TreeView1.Nodes(3).Nodes.Add("SIRODPTR", "50 - Şirketlerarası Taahhüt İşlemleri Transferi", 0, 0)
        ' This label has no numeric prefix, and Sec compares against exactly this text.
        TreeView1.Nodes(3).Nodes.Add("SIRKKTR", "Karma Koli Transferi", 0, 0)


        TreeView1.Nodes.Add("K", "5- Servis İşlemleri", 1, 1)
        TreeView1.Nodes(4).Nodes.Add("FISNO", "51 - Muhasebe Fiş No Düzenleme", 0, 0)
        TreeView1.Nodes(4).Nodes.Add("MADDENO", "52 - Muhasebe Madde No Düzenleme", 0, 0)


        TreeView1.Nodes.Add("K", "6- Devir İşlemleri", 1, 1)
        TreeView1.Nodes(5).Nodes.Add("CBAKD", "61 - Cari Bakiye Devri", 0, 0)
        TreeView1.Nodes(5).Nodes.Add("SMİKD", "62 - Stok Miktarları Devri", 0, 0)
        TreeView1.Nodes(5).Nodes.Add("CBAKD", "63 - Çek / Senet İşlemleri Devri", 0, 0)
        TreeView1.Nodes(5).Nodes.Add("SMİKD", "64 - Muhasebe Bakiye Devri", 0, 0)

        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Compares the selected node's full text against each item label from LoadEt and shows the
    ''' matching form with this window as its MDI parent. Group labels match no branch, so choosing
    ''' a group opens nothing.
    ''' </summary>
    Private Sub Sec()

        ' Every error raised in this method is suppressed, so no exception from opening a form
        ' reaches the double-click or key handler.
        On Error Resume Next

        ' The tests are separate Ifs, not ElseIf, so all of them are evaluated. Only an exact,
        ' case-sensitive text match opens a form.
        If TreeView1.SelectedNode.Text = "11 - Şirket Açılış" Then
            ' The form is referenced through its default instance. Choosing the same item again
            ' sets MdiParent and calls Show on that same instance rather than creating a second
            ' window.
            SIRKETACILIS.MdiParent = Me
            SIRKETACILIS.Show()
        End If

        If TreeView1.SelectedNode.Text = "12 - Şirket Şifresi" Then
            SIRKETSIFRESI.MdiParent = Me
            SIRKETSIFRESI.Show()

        End If
        If TreeView1.SelectedNode.Text = "21 - Kullanıcı Açılış" Then
            KULLANICIACILIS.MdiParent = Me
            KULLANICIACILIS.Show()
        End If
        If TreeView1.SelectedNode.Text = "22 - Kullanıcı Şifresi" Then
            KULLANICISIFRESI.MdiParent = Me
            KULLANICISIFRESI.Show()
        End If

        If TreeView1.SelectedNode.Text = "23 - Kullanıcı Yetkilendirme" Then
            KULLANICIYETKI.MdiParent = Me
            KULLANICIYETKI.Show()
        End If


        If TreeView1.SelectedNode.Text = "31 - Ondalık Tanımlar" Then
            ONDALIKTANIMLAR.MdiParent = Me
            ONDALIKTANIMLAR.Show()
        End If


        If TreeView1.SelectedNode.Text = "41 - Kullanıcı Ayarları Transferi" Then
            KULLANICIAYARLARITRANSFERI.MdiParent = Me
            KULLANICIAYARLARITRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "42 - Şirket Tanımları Transferi" Then
            SIRKETTANIMLARITRANSFERI.MdiParent = Me
            SIRKETTANIMLARITRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "43 - Şirketlerarası Kod Transferi" Then
            KODTANIMTRANSFERI.MdiParent = Me
            KODTANIMTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "44 - Şirketlerarası Cari Hesap Kartları Transferi" Then
            CHKTRANSFERI.MdiParent = Me
            CHKTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "45 - Şirketlerarası Stok Kartları Transferi" Then
            STKTRANSFERI.MdiParent = Me
            STKTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "46 - Şirketlerarası Muhasebe Hesap Kartları Transferi" Then
            MHKTRANSFERI.MdiParent = Me
            MHKTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "47 - Şirketlerarası Muhasebe Entegrasyon Tanımları Transferi" Then
            ENTTANIMTRANSFERI.MdiParent = Me
            ENTTANIMTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "48 - Şirketlerarası Muhasebe Grup Kartları Transferi" Then
            MGKTRANSFERI.MdiParent = Me
            MGKTRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "49 - Şirketlerarası Ödeme Planı Transferi" Then
            ODEMEPLANITRANSFERI.MdiParent = Me
            ODEMEPLANITRANSFERI.Show()
        End If
        If TreeView1.SelectedNode.Text = "50 - Şirketlerarası Taahhüt İşlemleri Transferi" Then
            ' Dispatch is by label, so the item numbered 50 opens TAAHHUTDEVRI even though the
            ' Transfer group's other items open forms named with TRANSFERI.
            TAAHHUTDEVRI.MdiParent = Me
            TAAHHUTDEVRI.Show()
        End If
        If TreeView1.SelectedNode.Text = "Karma Koli Transferi" Then
            KARMAKOLITRANSFERI.MdiParent = Me
            KARMAKOLITRANSFERI.Show()
        End If

        If TreeView1.SelectedNode.Text = "51 - Muhasebe Fiş No Düzenleme" Then
            MUHFISNODUZENLEME.MdiParent = Me
            MUHFISNODUZENLEME.Show()
        End If

        If TreeView1.SelectedNode.Text = "52 - Muhasebe Madde No Düzenleme" Then
            MUHMADDENODUZENLEME.MdiParent = Me
            MUHMADDENODUZENLEME.Show()
        End If

        ' Items 61 to 64 belong to the sixth group built in LoadEt, and each label maps to its own
        ' form.
        If TreeView1.SelectedNode.Text = "61 - Cari Bakiye Devri" Then
            CHIDEVIR.MdiParent = Me
            CHIDEVIR.Show()
        End If
        If TreeView1.SelectedNode.Text = "62 - Stok Miktarları Devri" Then
            STIDEVIR.MdiParent = Me
            STIDEVIR.Show()
        End If
        If TreeView1.SelectedNode.Text = "63 - Çek / Senet İşlemleri Devri" Then
            CEKSENETDEVIR.MdiParent = Me
            CEKSENETDEVIR.Show()
        End If
        If TreeView1.SelectedNode.Text = "64 - Muhasebe Bakiye Devri" Then
            MHIDEVIR.MdiParent = Me
            MHIDEVIR.Show()
        End If


    End Sub

End Class
