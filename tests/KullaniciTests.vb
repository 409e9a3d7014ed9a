''' <summary>Jobs 1 and 7 to 10: login refusals, users, passwords, authorisation and decimals.</summary>
Public Class KullaniciTests

    ''' <summary>
    ''' Registers the add window's handler before pressing Add, because pressing Add only returns
    ''' once that window closes; the result is every message box text shown meanwhile, in order.
    ''' </summary>
    Private Shared Function KullaniciEkle(ByVal kod As String, ByVal ad As String) As List(Of String)
        Dim list As KULLANICIACILIS = OpenTask("21 - Kullanıcı Açılış")
        WhenShown(Of KULLANICIEKLEMEPENCERESI)(
            Sub(f)
                f.MaskEdBox1.Text = kod
                f.Text2.Text = ad
                f.Button1.PerformClick()
                ' A refused entry leaves the window open, so it is closed here to let the Add
                ' click return; a window already gone after a successful save is left alone.
                If Not f.IsDisposed Then f.Close()
            End Sub)
        Dim shown As List(Of String) = MessagesOf(Sub() list.AddToolStripButton.PerformClick())
        Run(Sub() list.Close())
        Return shown
    End Function

    ''' <summary>
    ''' LoggedIn runs first so the main window exists and later LoggedIn calls return at once; the
    ''' login window is then shown as a dialog and filled in by the handler, and an empty result
    ''' means the login went through with no message.
    ''' </summary>
    Private Shared Function Giris(ByVal kod As String, ByVal sifre As String) As List(Of String)
        LoggedIn()
        WhenShown(Of LoginForm1)(
            Sub(f)
                f.UsernameTextBox.Text = kod
                f.PasswordTextBox.Text = sifre
                f.OK.PerformClick()
                If Not f.IsDisposed Then f.Close()
            End Sub)
        Return MessagesOf(Sub() MyProject.Forms.LoginForm1.ShowDialog())
    End Function

    <Fact>
    Public Sub BosKodVeYanlisSifreReddedilir()
        ' An empty code is refused before any password check, and a wrong password and an unknown
        ' code get the same message.
        Assert.Equal({"Kullanıcı Kodu Boş Geçilemez!"}, Giris("", ""))
        Assert.Equal({"Kullanıcı Kodu veya Şifre Hatalı!"}, Giris("ARAS", "yanlış"))
        Assert.Equal({"Kullanıcı Kodu veya Şifre Hatalı!"}, Giris("YOK", ""))
    End Sub

    <Fact>
    Public Sub KullaniciEklenirVeListelenir()
        KullaniciEkle("YENI1", "Yeni Kullanıcı")
        Assert.Equal("Yeni Kullanıcı", Scalar("select KullaniciAdi from dbo.Kullanicilar where KullaniciKodu='YENI1'"))
        ' A user added through the window starts with an empty password.
        Assert.Equal("", Scalar("select Sifre from dbo.Kullanicilar where KullaniciKodu='YENI1'"))
        Dim list As KULLANICIACILIS = OpenTask("21 - Kullanıcı Açılış")
        Run(Sub()
                ' The grid is read on the UI thread inside Run, and its DataSource is expected to
                ' be a DataTable.
                Dim table As DataTable = list.dataGridView1.DataSource
                Assert.Contains(table.Rows.Cast(Of DataRow), Function(r) r("KullaniciKodu").ToString = "YENI1")
                list.Close()
            End Sub)
        ' Each call opens a fresh list; the three refusals are for a used code, an empty code and
        ' an empty name, in that order of checks.
        Assert.Equal({"Kullanıcı Kodu Daha Önce Kullanılmıştır!"}, KullaniciEkle("YENI1", "Başka"))
        Assert.Equal({"Kullanıcı Kodu Boş Geçilemez!"}, KullaniciEkle("", "Başka"))
        Assert.Equal({"Kullanıcı Adı Boş Geçilemez!"}, KullaniciEkle("YENI2", ""))
    End Sub

    <Fact>
    Public Sub KullaniciSifresiIleGirilir()
        ' Values are positional: code, name and an empty password, the same shape as a row added
        ' through the window.
        Exec("insert into dbo.Kullanicilar values ('SIFRE1','Şifreli','')")
        ' Button1 is pressed three times, each press giving one message: before a user is picked,
        ' with the two boxes differing, and with them matching.
        Dim shown As List(Of String) = InTask(Of KULLANICISIFRESI)("22 - Kullanıcı Şifresi",
            Sub(f)
                f.Button1.PerformClick()
                Pick(f.Combo1, "SIFRE1")
                f.Text1.Text = "çok gizli" : f.Text2.Text = "az gizli"
                f.Button1.PerformClick()
                f.Text2.Text = "çok gizli"
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal({"Lütfen Kullanıcı Seçiniz!", "Şifreler Birbirini Tutmuyor!", "İşlem Tamamlanmıştır"}, shown)
        ' Once set, the empty password no longer lets SIFRE1 in, while the new one does with no
        ' message, and KULLANICI then holds the new login.
        Assert.Equal({"Kullanıcı Kodu veya Şifre Hatalı!"}, Giris("SIFRE1", ""))
        Assert.Empty(Giris("SIFRE1", "çok gizli"))
        Assert.Equal("SIFRE1", KULLANICI)
        ' LoggedIn only checks that someone is logged in, so the session is returned to ARAS,
        ' whose password is empty, for the tests that follow.
        Assert.Empty(Giris("ARAS", ""))
    End Sub

    <Fact>
    Public Sub YetkiliSirketlerSaklanir()
        ' Company returns text such as "Y01 - Şirket Y01", which is what the checked list shows
        ' for each company.
        Dim a As String = Company("Y01"), b As String = Company("Y02")
        Exec("insert into dbo.Kullanicilar values ('YETKI1','Yetkili','')")
        Dim isaretle = Sub(sirketler As String())
                           InTask(Of KULLANICIYETKI)("23 - Kullanıcı Yetkilendirme",
                               Sub(f)
                                   Pick(f.Combo1, "YETKI1")
                                   For i As Integer = 0 To f.CheckedListBox1.Items.Count - 1
                                       ' Every item is set, checked only if listed, so the second
                                       ' call unticks what the first one ticked.
                                       f.CheckedListBox1.SetItemChecked(i, sirketler.Contains(f.CheckedListBox1.Items(i).ToString))
                                   Next
                                   f.Button1.PerformClick()
                               End Sub)
                       End Sub
        isaretle({a, b})
        isaretle({b})
        ' After ticking Y01 and Y02 and then only Y02, the stored rows aggregate to "Y02" alone,
        ' so saving replaces the user's rows rather than adding to them; a kept Y01 row would give
        ' two codes.
        Assert.Equal("Y02", Scalar("select string_agg(SirketKod, ',') from dbo.KullaniciYetkileri where KullaniciKodu='YETKI1'"))
        InTask(Of KULLANICIYETKI)("23 - Kullanıcı Yetkilendirme",
            Sub(f)
                ' Saving before a user is picked shows only the pick-a-user message.
                Assert.Equal({"Lütfen Kullanıcı Seçiniz!"}, MessagesOf(Sub() f.Button1.PerformClick()))
                Pick(f.Combo1, "YETKI1")
                ' Picking the user again loads the saved ticks back into the list.
                Assert.Equal({b}, f.CheckedListBox1.CheckedItems.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub OndalikTanimlarSaklanir()
        Dim sirket As String = Company("O01")
        InTask(Of ONDALIKTANIMLAR)("31 - Ondalık Tanımlar",
            Sub(f)
                Pick(f.Combo1, sirket)
                Dim degisen As New List(Of String)
                ' Records each change of Text1, so the next assertion shows that filling Text2 and
                ' Text3 leaves Text1 as it was set.
                AddHandler f.Text1.TextChanged, Sub() degisen.Add(f.Text1.Text)
                f.Text1.Text = "3" : f.Text2.Text = "4" : f.Text3.Text = "2"
                Assert.Equal({"3"}, degisen)
                ' Enter in Text1 must move the focus on to Text2.
                PressEnter(f.Text1)
                Assert.Same(f.Text2, f.ActiveControl)
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal("4", Scalar("select Tanim from dbo.TANIMLAR where SirketKod='O01' and IslemTuru='Ondalık' and TanimTuru='Fiyat'"))
        ' One row per box is stored for the company: three boxes filled give three rows, with the
        ' middle box's 4 under TanimTuru Fiyat.
        Assert.Equal(3, CInt(Scalar("select count(*) from dbo.TANIMLAR where SirketKod='O01'")))
        InTask(Of ONDALIKTANIMLAR)("31 - Ondalık Tanımlar",
            Sub(f)
                Pick(f.Combo1, sirket)
                ' Reopening the task and picking the company fills the boxes back in the same
                ' order.
                Assert.Equal({"3", "4", "2"}, {f.Text1.Text, f.Text2.Text, f.Text3.Text})
            End Sub)
    End Sub

End Class
