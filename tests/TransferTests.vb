''' <summary>Jobs 11 to 21: the transfers between users and between companies.</summary>
Public Class TransferTests

    ''' <summary>
    ''' Makes sure T01 and T02 exist, opens the task, picks T01 in Combo1 as source and T02 in
    ''' Combo2 as target by their display text, runs the optional extra step, then presses the
    ''' form's button and returns the messages shown.
    ''' </summary>
    Private Shared Function Copy(Of T As Form)(ByVal task As String, ByVal pick As Action(Of T)) As List(Of String)
        Dim source As String = Company("T01"), target As String = Company("T02")
        Return InTask(Of T)(task,
            Sub(f)
                ' Only combo boxes placed directly on the form are looked up, keyed by their
                ' control name.
                Dim combos = f.Controls.OfType(Of ComboBox).ToDictionary(Function(c) c.Name)
                Ui.Pick(combos("Combo1"), source)
                Ui.Pick(combos("Combo2"), target)
                If pick IsNot Nothing Then pick(f)
                ' Single throws unless the form holds exactly one button directly, so every task
                ' passed here must have exactly one.
                f.Controls.OfType(Of Button).Single.PerformClick()
            End Sub)
    End Function

    ''' <summary>
    ''' table and where are pasted into the query as given, so callers write the bracketed schema
    ''' and quoted literals themselves, as in "[T02].KOD".
    ''' </summary>
    Private Shared Function Count(ByVal table As String, ByVal where As String) As Integer
        Return CInt(Scalar("select count(*) from " & table & " where " & where))
    End Function

    <Fact>
    Public Sub KullaniciAyarlariKopyalanir()
        LoggedIn()
        Exec("insert into dbo.Kullanicilar values ('AYAR1','Ayar Bir',''),('AYAR2','Ayar İki','')")
        ' AYAR2 starts with one grid row of its own, named Eski.
        Exec("insert into dbo.GRIDAYAR2 (Form,Kullanan,ColNumber,ColName,ColWidth) values ('STOK','AYAR1','1','MalKodu','80'),('STOK','AYAR1','2','MalAdi','200'),('STOK','AYAR2','1','Eski','10')")
        Exec("insert into dbo.RAPORSECIM values ('Mizan','AYAR1','Muhasebe','T01')")
        InTask(Of KULLANICIAYARLARITRANSFERI)("41 - Kullanıcı Ayarları Transferi",
            Sub(f)
                Pick(f.Combo1, "AYAR1")
                Pick(f.Combo2, "AYAR2")
                f.Button1.PerformClick()
            End Sub)
        ' After the copy AYAR2 has 2 grid rows, not 3: AYAR1's two rows replace its own one, and
        ' the MalAdi width of 200 comes across unchanged.
        Assert.Equal(2, Count("dbo.GRIDAYAR2", "Kullanan='AYAR2'"))
        Assert.Equal(1, Count("dbo.GRIDAYAR2", "Kullanan='AYAR2' and ColName='MalAdi' and ColWidth='200'"))
        Assert.Equal(1, Count("dbo.RAPORSECIM", "Kullanan='AYAR2' and RaporAdi='Mizan'"))
    End Sub

    <Fact>
    Public Sub SirketTanimlariDegistirilirRaporSecimEklenir()
        Company("T01") : Company("T02")
        ' Clears both companies' definitions and the test's report rows, so the counts below start
        ' from only the rows inserted here.
        Exec("delete from dbo.TANIMLAR where SirketKod in ('T01','T02'); delete from dbo.RAPORSECIM where RaporAdi='Tanım Raporu'")
        Exec("insert into dbo.TANIMLAR values ('Ondalık','Genel','Miktar','3','T01'), ('Ondalık','Genel','Fiyat','4','T02')")
        Exec("insert into dbo.RAPORSECIM values ('Tanım Raporu','ARAS','Cari','T01'), ('Tanım Raporu','ARAS','Cari','T02')")
        Copy(Of SIRKETTANIMLARITRANSFERI)("42 - Şirket Tanımları Transferi", Nothing)
        ' T02's own Fiyat row is gone and T01's Miktar row with 3 is its one row, so definitions
        ' are replaced; report choices are added instead, leaving T02 with its own row plus T01's,
        ' 2 in all.
        Assert.Equal(1, Count("dbo.TANIMLAR", "SirketKod='T02'"))
        Assert.Equal(1, Count("dbo.TANIMLAR", "SirketKod='T02' and TanimTuru='Miktar' and Tanim='3'"))
        Assert.Equal(2, Count("dbo.RAPORSECIM", "SirketKod='T02' and RaporAdi='Tanım Raporu'"))
    End Sub

    <Fact>
    Public Sub KodlarEklenir()
        Company("T01")
        Exec("insert into [T01].KOD (IslemKodu,Tip,Kod,Aciklama) values ('CARI','Kod1','İST','İstanbul')")
        Copy(Of KODTANIMTRANSFERI)("43 - Şirketlerarası Kod Transferi",
            Sub(f)
                ' The extra step runs before the button press: Enter in Combo1 must move the focus
                ' to Combo2.
                PressEnter(f.Combo1)
                Assert.Same(f.Combo2, f.ActiveControl)
            End Sub)
        Assert.Equal(1, Count("[T02].KOD", "Kod='İST' and Aciklama='İstanbul'"))
    End Sub

    <Fact>
    Public Sub CariHesapKartlariKopyalanir()
        Company("T01")
        Exec("insert into [T01].CariHesapKartlari (HesapKodu,HesapAdi,KrediLimiti,KayitTarihi) values ('120.CHK','Çiçek Ltd',1500.25,'2024.1.5')")
        Copy(Of CHKTRANSFERI)("44 - Şirketlerarası Cari Hesap Kartları Transferi", Nothing)
        ' The decimal 1500.25 keeps its fraction, and the date inserted as '2024.1.5' reads back
        ' as 2024-01-05 in the target.
        Assert.Equal(1, Count("[T02].CariHesapKartlari", "HesapKodu='120.CHK' and HesapAdi='Çiçek Ltd' and KrediLimiti=1500.25 and KayitTarihi='2024-01-05'"))
    End Sub

    <Fact>
    Public Sub StokKartlariKopyalanir()
        Company("T01")
        Exec("insert into [T01].StokKartlari (MalKodu,MalAdi,Birim) values ('STK1','Şeker','KG')")
        Copy(Of STKTRANSFERI)("45 - Şirketlerarası Stok Kartları Transferi", Nothing)
        Assert.Equal(1, Count("[T02].StokKartlari", "MalKodu='STK1' and MalAdi='Şeker'"))
    End Sub

    <Fact>
    Public Sub MuhasebeHesapKartlariKutusunaGoreKopyalanir()
        Company("T01")
        Exec("insert into [T01].MuhasebeHesapKartlari (HesapKodu,HesapAdi,KartTipi) values ('600','Satışlar','Ana Hesap'),('600.01','Yurtiçi','Alt Hesap')")
        ' With only Check1 ticked, 600 is copied and 600.01 is not; the second run, with only
        ' Check2, brings 600.01 while 600 still counts one, so the second run does not remove the
        ' first one's row.
        Copy(Of MHKTRANSFERI)("46 - Şirketlerarası Muhasebe Hesap Kartları Transferi", Sub(f) Kutular(f, True, False))
        Assert.Equal(1, Count("[T02].MuhasebeHesapKartlari", "HesapKodu='600'"))
        Assert.Equal(0, Count("[T02].MuhasebeHesapKartlari", "HesapKodu='600.01'"))
        Copy(Of MHKTRANSFERI)("46 - Şirketlerarası Muhasebe Hesap Kartları Transferi", Sub(f) Kutular(f, False, True))
        Assert.Equal(1, Count("[T02].MuhasebeHesapKartlari", "HesapKodu='600'"))
        Assert.Equal(1, Count("[T02].MuhasebeHesapKartlari", "HesapKodu='600.01'"))
    End Sub

    ''' <summary>
    ''' Sets the two boxes on the MHKTRANSFERI form, so each run chooses its own combination.
    ''' </summary>
    Private Shared Sub Kutular(ByVal f As MHKTRANSFERI, ByVal ana As Boolean, ByVal alt As Boolean)
        f.Check1.Checked = ana
        f.Check2.Checked = alt
    End Sub

    <Fact>
    Public Sub EntegrasyonTanimlariKopyalanir()
        Company("T01")
        Exec("insert into [T01].MuhasebeEntegrasyonTablosu (KaynakEvrakTipi,Tanim1) values ('Satış Faturası','600')")
        Copy(Of ENTTANIMTRANSFERI)("47 - Şirketlerarası Muhasebe Entegrasyon Tanımları Transferi", Nothing)
        Assert.Equal(1, Count("[T02].MuhasebeEntegrasyonTablosu", "KaynakEvrakTipi='Satış Faturası' and Tanim1='600'"))
    End Sub

    <Fact>
    Public Sub MuhasebeGrupKartlariKopyalanir()
        Company("T01")
        Exec("insert into [T01].MuhasebeGrupKartlari (HesapKodu,HesapAdi) values ('GRP1','Ticari Mallar')")
        Copy(Of MGKTRANSFERI)("48 - Şirketlerarası Muhasebe Grup Kartları Transferi", Nothing)
        Assert.Equal(1, Count("[T02].MuhasebeGrupKartlari", "HesapKodu='GRP1' and HesapAdi='Ticari Mallar'"))
    End Sub

    <Fact>
    Public Sub OdemePlaniEklenir()
        Company("T01")
        Exec("insert into [T01].OdemePlani (OdemeTarihi,Tutar,Aciklama) values ('2024.2.1',250,'Taksit Ödeme')")
        Copy(Of ODEMEPLANITRANSFERI)("49 - Şirketlerarası Ödeme Planı Transferi", Nothing)
        ' The amount 250 and the date inserted as '2024.2.1' must arrive as 250 and 2024-02-01.
        Assert.Equal(1, Count("[T02].OdemePlani", "Aciklama='Taksit Ödeme' and Tutar=250 and OdemeTarihi='2024-02-01'"))
    End Sub

    <Fact>
    Public Sub TaahhutTablolariKopyalanir()
        Company("T01")
        ' One column list and row are shared by both cost tables, so both start identical.
        Dim kalem As String = "(MalKodu,MalAdi,Tarih,EvrakNo,Seri,IdNo,IslemTuru,KaynakEvrakTipi,Kaydeden,IDSiparis,Kod4,Kod5,Depo,IDMalKodu) values ('BORU','Boru','2024.3.1','E1','A',1,'Giriş','Teklif','ARAS','S','K4','K5','D','BORU')"
        Exec("insert into [T01].TaahhutTeklifMaliyet " & kalem)
        Exec("insert into [T01].TaahhutMaliyet " & kalem)
        Exec("insert into [T01].TaahhutKesifOzeti (Tarih,EvrakNo,Seri,IdNo,CHKKodu,CHKAdi) values ('2024.3.1','K1','A',1,'C1','Keşif')")
        Exec("insert into [T01].TaahhutTeklifUstaBilgileri (EvrakNo,UstaKodu,UstaAdi,IDUstaKodu) values ('E1','U1','Usta Teklif','U1')")
        Exec("insert into [T01].AciklamaTanimlar values ('Taahhüt Teklif','P1','Açıklama'), ('Başka','P2','Kalır')")
        Exec("insert into [T01].TaahhutProjeTakibi (Tarih,EvrakNo,Seri,IdNo,CHKKodu,CHKAdi,AnlasmaTutariEvrakNo,SenetlerEvrakNo) values ('2024.3.1','P1','A',1,'C1','Proje','A1','S1')")
        Exec("insert into [T01].TaahhutUstaBilgileri (EvrakNo,UstaKodu,UstaAdi,Tip,HakedisEvrakNo,BaslangicTarihi,BitisTarihi,IDUstaKodu) values ('E1','U2','Usta Hakediş','Usta','H1','2024.3.1','2024.3.9','U2')")
        Copy(Of TAAHHUTDEVRI)("50 - Şirketlerarası Taahhüt İşlemleri Transferi", Nothing)
        ' The test expects Kod5 to arrive as a single space while Kod4 keeps K4; EvrakNo in both
        ' usta tables and AnlasmaTutariEvrakNo likewise arrive as a single space, while
        ' SenetlerEvrakNo and HakedisEvrakNo are kept.
        Assert.Equal(1, Count("[T02].TaahhutTeklifMaliyet", "MalKodu='BORU' and Kod4='K4' and Kod5=' '"))
        Assert.Equal(1, Count("[T02].TaahhutMaliyet", "MalKodu='BORU' and Kod5=' '"))
        Assert.Equal(1, Count("[T02].TaahhutKesifOzeti", "CHKAdi='Keşif'"))
        Assert.Equal(1, Count("[T02].TaahhutTeklifUstaBilgileri", "UstaAdi='Usta Teklif' and EvrakNo=' '"))
        ' Only AciklamaTanimlar rows whose Parametre1 is 'Taahhüt Teklif' are copied, and the
        ' 'Başka' row stays behind.
        Assert.Equal(1, Count("[T02].AciklamaTanimlar", "Parametre1='Taahhüt Teklif'"))
        Assert.Equal(0, Count("[T02].AciklamaTanimlar", "Parametre1='Başka'"))
        Assert.Equal(1, Count("[T02].TaahhutProjeTakibi", "CHKAdi='Proje' and AnlasmaTutariEvrakNo=' ' and SenetlerEvrakNo='S1'"))
        Assert.Equal(1, Count("[T02].TaahhutUstaBilgileri", "UstaAdi='Usta Hakediş' and EvrakNo=' ' and HakedisEvrakNo='H1'"))
    End Sub

    <Fact>
    Public Sub KarmaKoliKopyalanir()
        Company("T01")
        Exec("insert into [T01].KarmaKoli2 (MalKodu,MalAdi,Tarih,EvrakNo,Seri,IdNo,IslemTuru,KaynakEvrakTipi,Kaydeden,IDMalKodu) values ('KOLI','Karma Koli','2024.4.1','K1','A',1,'Giriş','Karma','ARAS','KOLI')")
        ' This task's text carries no number, and OpenTask matches it exactly as written.
        Copy(Of KARMAKOLITRANSFERI)("Karma Koli Transferi", Nothing)
        Assert.Equal(1, Count("[T02].KarmaKoli2", "MalKodu='KOLI' and MalAdi='Karma Koli'"))
    End Sub

    ''' <summary>Every transfer and carry-over refuses an empty source, an empty target and the same company twice.</summary>
    <Fact>
    Public Sub BosVeAyniSirketReddedilir()
        Dim source As String = Company("T01"), target As String = Company("T02")
        ' Fourteen tasks share one set of checks: ten transfers and the four carry-overs numbered
        ' 61 to 64.
        For Each task As String In {"42 - Şirket Tanımları Transferi", "43 - Şirketlerarası Kod Transferi", "44 - Şirketlerarası Cari Hesap Kartları Transferi",
                                    "45 - Şirketlerarası Stok Kartları Transferi", "46 - Şirketlerarası Muhasebe Hesap Kartları Transferi",
                                    "47 - Şirketlerarası Muhasebe Entegrasyon Tanımları Transferi", "48 - Şirketlerarası Muhasebe Grup Kartları Transferi",
                                    "49 - Şirketlerarası Ödeme Planı Transferi", "50 - Şirketlerarası Taahhüt İşlemleri Transferi", "Karma Koli Transferi",
                                    "61 - Cari Bakiye Devri", "62 - Stok Miktarları Devri", "63 - Çek / Senet İşlemleri Devri", "64 - Muhasebe Bakiye Devri"}
            ' InTask(Of Form) is used because the controls are found by name rather than through
            ' each form's type.
            Dim shown As List(Of String) = InTask(Of Form)(task,
                Sub(f)
                    Dim combos = f.Controls.OfType(Of ComboBox).ToDictionary(Function(c) c.Name)
                    ' Where a form has Combo3, that box is the source, otherwise Combo1 is; the
                    ' target is always Combo2.
                    Dim kaynak As ComboBox = If(combos.ContainsKey("Combo3"), combos("Combo3"), combos("Combo1"))
                    Dim button As Button = f.Controls.OfType(Of Button).Single
                    ' There are three presses: with nothing picked, with only the source picked,
                    ' and then with the same company as both source and target, giving one refusal
                    ' each in that order.
                    button.PerformClick()
                    Pick(kaynak, source)
                    button.PerformClick()
                    Pick(combos("Combo2"), source)
                    button.PerformClick()
                End Sub)
            Assert.Equal({"Lütfen Kaynak Şirket Seçiniz!", "Lütfen İlgili Şirket Seçiniz!", "Şirket Kodları Aynı Olamaz!"}, shown)
        Next
        ' The user settings transfer has the same three checks over users, with ARAS picked on
        ' both sides for the last one.
        Dim users As List(Of String) = InTask(Of KULLANICIAYARLARITRANSFERI)("41 - Kullanıcı Ayarları Transferi",
            Sub(f)
                f.Button1.PerformClick()
                Pick(f.Combo1, "ARAS")
                f.Button1.PerformClick()
                Pick(f.Combo2, "ARAS")
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal({"Lütfen Kaynak Kullanıcı Seçiniz!", "Lütfen İlgili Kullanıcı Seçiniz!", "Kullanıcı Kodları Aynı Olamaz!"}, users)
    End Sub

End Class
