''' <summary>Jobs 22 to 27: renumbering and the year-end carry-overs.</summary>
Public Class DevirTests

    ''' <summary>
    ''' The table and condition are pasted into the SQL as given, so callers pass bracketed prefixes
    ''' such as [D02] and quote their own literals.
    ''' </summary>
    Private Shared Function Count(ByVal table As String, ByVal where As String) As Integer
        Return CInt(Scalar("select count(*) from " & table & " where " & where))
    End Function

    ''' <summary>
    ''' Inserts one current-account movement under the [sirket] prefix. The document number E1,
    ''' series A and IdNo 1 are fixed, so only the account, direction, amount and payment type vary
    ''' between calls.
    ''' </summary>
    Private Shared Sub Cari(ByVal sirket As String, ByVal hesap As String, ByVal tur As String, ByVal tutar As Integer, ByVal odeme As String)
        Exec("insert into [" & sirket & "].CariHesapIslemleri (EvrakNo,Seri,IdNo,KaynakEvrakTipi,HesapKodu,HesapAdi,Kaydeden,IslemTuru,Tutar,PesinVadeli) values ('E1','A',1,'Fatura','" & hesap & "','Hesap " & hesap & "','ARAS','" & tur & "'," & tutar & ",'" & odeme & "')")
    End Sub

    ''' <summary>
    ''' Drives task 61. Combo3 takes the source company, Combo2 the target, Combo1 the payment-type
    ''' filter and CheckBox1 the average-maturity option, and the transfer is dated 1 January 2025.
    ''' </summary>
    Private Shared Sub CariDevri(ByVal kaynak As String, ByVal hedef As String, ByVal odeme As String, ByVal ortalamaVade As Boolean)
        InTask(Of CHIDEVIR)("61 - Cari Bakiye Devri",
            Sub(f)
                Pick(f.Combo3, kaynak)
                Pick(f.Combo2, hedef)
                f.Combo1.Text = odeme
                f.CheckBox1.Checked = ortalamaVade
                f.MaskEdBox1.Value = New Date(2025, 1, 1)
                f.Button1.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub CariBakiyeDevredilir()
        Dim kaynak As String = Company("D01"), hedef As String = Company("D02")
        For Each h As String In {"H1", "H2", "H3"}
            Exec("insert into [D01].CariHesapKartlari (HesapKodu,HesapAdi) values ('" & h & "','Hesap " & h & "')")
        Next
        ' Net balances per account: H1 is 100 Borç - 30 Alacak = 70 Borç, H2 has only 50 Alacak,
        ' and H3 is 20 - 20 = 0, which the last assert expects to carry no row.
        Cari("D01", "H1", "Borç", 100, "Peşin") : Cari("D01", "H1", "Alacak", 30, "Peşin")
        Cari("D01", "H2", "Alacak", 50, "Vadeli")
        Cari("D01", "H3", "Borç", 20, "Peşin") : Cari("D01", "H3", "Alacak", 20, "Vadeli")
        ' The target already holds a 'Borç Fişi' numbered D000041 / 41, so the H1 debit carry-over
        ' is expected at D000042 / 42. The H2 credit carry-over, an 'Alacak Fişi', starts its own
        ' numbering at D000001.
        Exec("insert into [D02].CariHesapIslemleri (EvrakNo,Seri,IdNo,KaynakEvrakTipi,HesapKodu,HesapAdi,Kaydeden) values ('D000041','D',41,'Borç Fişi','X','X','ARAS')")
        ' Only H1 has an entry in this table. With the average-maturity box ticked, H1's row takes
        ' its VadeTarihi from this entry, while H2, which has no entry, gets the transfer date
        ' 2025-01-01.
        Exec("insert into dbo.ARASEKSTREORTALAMAVADE values ('H1', 45000)")
        CariDevri(kaynak, hedef, "Tümü", True)
        Assert.Equal(1, Count("[D02].CariHesapIslemleri", "HesapKodu='H1' and IslemTuru='Borç' and Tutar=70 and EvrakNo='D000042' and IdNo=42 and PesinVadeli='Peşin' and IslemTipi='Devir' and VadeTarihi='2023-03-15'"))
        Assert.Equal(1, Count("[D02].CariHesapIslemleri", "HesapKodu='H2' and IslemTuru='Alacak' and Tutar=50 and EvrakNo='D000001' and KaynakEvrakTipi='Alacak Fişi' and VadeTarihi='2025-01-01'"))
        Assert.Equal(0, Count("[D02].CariHesapIslemleri", "HesapKodu='H3'"))
    End Sub

    ''' <summary>With a payment type, only that type's movements count and the rows carry it.</summary>
    <Fact>
    Public Sub CariBakiyeOdemeTipineGoreDevredilir()
        Dim kaynak As String = Company("D11"), hedef As String = Company("D12")
        For Each h As String In {"H1", "H3"}
            Exec("insert into [D11].CariHesapKartlari (HesapKodu,HesapAdi) values ('" & h & "','Hesap " & h & "')")
        Next
        ' Under the Vadeli filter, H1's only movement is Peşin, so H1 carries nothing. H3 counts
        ' just its 70 Vadeli credit and ignores the 20 Peşin debit, which is why the expected row
        ' is Alacak 70 rather than a net 50.
        Cari("D11", "H1", "Borç", 100, "Peşin")
        Cari("D11", "H3", "Borç", 20, "Peşin") : Cari("D11", "H3", "Alacak", 70, "Vadeli")
        CariDevri(kaynak, hedef, "Vadeli", False)
        Assert.Equal(1, Count("[D12].CariHesapIslemleri", "1=1"))
        Assert.Equal(1, Count("[D12].CariHesapIslemleri", "HesapKodu='H3' and IslemTuru='Alacak' and Tutar=70 and PesinVadeli='Vadeli'"))
    End Sub

    ''' <summary>
    ''' The argument order is item, direction, quantity, amount, shipped quantity and warehouse.
    ''' EvrakNo is built as E followed by quantity and amount, for example E10100 for 10 units worth
    ''' 100.
    ''' </summary>
    Private Shared Sub Stok(ByVal sirket As String, ByVal mal As String, ByVal tur As String, ByVal miktar As Integer, ByVal tutar As Integer, ByVal sevk As Integer, ByVal depo As String)
        Exec("insert into [" & sirket & "].StokIslemleri (MalKodu,MalAdi,Birim,Tarih,EvrakNo,Seri,IdNo,IslemTuru,KaynakEvrakTipi,Kaydeden,IDSiparis,Kod4,Depo,IDMalKodu,BirimMiktar,BirimFiyat,Miktar,Tutar,ToplamIskonto,MasrafTutar,SevkMiktar) values ('" & mal & "','Mal " & mal & "','Adet','2024.5.1','E" & miktar & tutar & "','A',1,'" & tur & "','Fatura','ARAS',' ',' ','" & depo & "','" & mal & "',0,0," & miktar & "," & tutar & ",0,0," & sevk & ")")
    End Sub

    ''' <summary>
    ''' Drives task 62 with Combo3 as source, Combo2 as target and Text3 as the warehouse filter.
    ''' When the test passes an empty warehouse, it expects the movements in ANA to be included.
    ''' </summary>
    Private Shared Sub StokDevri(ByVal kaynak As String, ByVal hedef As String, ByVal depo As String)
        InTask(Of STIDEVIR)("62 - Stok Miktarları Devri",
            Sub(f)
                Pick(f.Combo3, kaynak)
                Pick(f.Combo2, hedef)
                f.Text3.Text = depo
                f.MaskEdBox1.Value = New Date(2025, 1, 1)
                f.Button1.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub StokMiktarlariDevredilir()
        Dim kaynak As String = Company("D03"), hedef As String = Company("D04")
        For Each m As String In {"M1", "M2", "M3"}
            Exec("insert into [D03].StokKartlari (MalKodu,MalAdi,Birim) values ('" & m & "','Mal " & m & "','Adet')")
        Next
        ' M1 has 10 + 30 in and 5 out, giving 35. Its inbound price is 700 / 40 = 17.5, so Tutar
        ' is 35 × 17.5 = 612.5. M2 has 2 in and 5 out, leaving -3, which is carried as a Çıkış of
        ' 3 at 20 / 2 = 10. M3 nets to zero and gets no row.
        Stok("D03", "M1", "Giriş", 10, 100, 2, "ANA") : Stok("D03", "M1", "Giriş", 30, 600, 5, "ANA") : Stok("D03", "M1", "Çıkış", 5, 0, 0, "ANA")
        Stok("D03", "M2", "Giriş", 2, 20, 0, "ANA") : Stok("D03", "M2", "Çıkış", 5, 0, 0, "ANA")
        Stok("D03", "M3", "Giriş", 4, 40, 0, "ANA") : Stok("D03", "M3", "Çıkış", 4, 0, 0, "ANA")
        ' The target's existing Giriş and Çıkış slips, D000007 and D000003, make the expected new
        ' numbers D000008 and D000004, because each movement type continues its own sequence.
        Exec("insert into [D04].StokIslemleri (MalKodu,MalAdi,Tarih,EvrakNo,Seri,IdNo,IslemTuru,KaynakEvrakTipi,Kaydeden,IDSiparis,Kod4,Depo,IDMalKodu,BirimMiktar,BirimFiyat,Miktar) values ('X','X','2024.1.1','D000007','D',7,'Giriş','Stok Giriş Fişi','ARAS',' ',' ',' ','X',0,0,0), ('X','X','2024.1.1','D000003','D',3,'Çıkış','Stok Çıkış Fişi','ARAS',' ',' ',' ','X',0,0,0)")
        StokDevri(kaynak, hedef, "")
        Assert.Equal(1, Count("[D04].StokIslemleri", "MalKodu='M1' and IslemTuru='Giriş' and Miktar=35 and Fiyat=17.5 and Tutar=612.5 and SevkMiktar=4 and EvrakNo='D000008' and KaynakEvrakTipi='Stok Giriş Fişi'"))
        Assert.Equal(1, Count("[D04].StokIslemleri", "MalKodu='M2' and IslemTuru='Çıkış' and Miktar=3 and Fiyat=10 and EvrakNo='D000004' and KaynakEvrakTipi='Stok Çıkış Fişi'"))
        Assert.Equal(0, Count("[D04].StokIslemleri", "MalKodu='M3'"))
    End Sub

    ''' <summary>With a warehouse typed, only that warehouse's movements count.</summary>
    <Fact>
    Public Sub StokDepoyaGoreDevredilir()
        Dim kaynak As String = Company("D13"), hedef As String = Company("D14")
        Exec("insert into [D13].StokKartlari (MalKodu,MalAdi,Birim) values ('M1','Mal M1','Adet')")
        ' With YAN chosen, only the 6 units worth 120 count. The single carried row therefore has
        ' quantity 6 and price 120 / 6 = 20, and the 10 units in ANA are left out.
        Stok("D13", "M1", "Giriş", 10, 100, 0, "ANA") : Stok("D13", "M1", "Giriş", 6, 120, 0, "YAN")
        StokDevri(kaynak, hedef, "YAN")
        Assert.Equal(1, Count("[D14].StokIslemleri", "1=1"))
        Assert.Equal(1, Count("[D14].StokIslemleri", "MalKodu='M1' and Miktar=6 and Fiyat=20 and Depo='YAN'"))
    End Sub

    <Fact>
    Public Sub CekSenetlerDevredilir()
        Dim kaynak As String = Company("D05"), hedef As String = Company("D06")
        ' Each source table mixes open and closed positions. The asserts expect only Portföyde
        ' received cheques and notes and Verildi given cheques to be carried, each keeping its
        ' EvrakNo and marked Kod2='Devir'.
        Exec("insert into [D05].AlinanCekler (EvrakNo,VadeTarihi,IDCek,Tutar,Kod2,SonPozisyon) values (11,'2025.2.1',1,100,'K','Portföyde'), (12,'2025.2.1',2,200,'K','Tahsil Edildi'), (13,'2025.2.1',3,300,'K','Karşılıksız')")
        Exec("insert into [D05].VerilenCekler (EvrakNo,VadeTarihi,IDCek,Tutar,SonPozisyon) values (21,'2025.2.1',1,100,'Verildi'), (22,'2025.2.1',2,200,'Bankadan Ödeme')")
        Exec("insert into [D05].AlinanSenetler (EvrakNo,VadeTarihi,IDSenet,Tutar,SonPozisyon) values (31,'2025.2.1',1,100,'Portföyde'), (32,'2025.2.1',2,200,'Protesto')")
        Exec("insert into [D05].VerilenSenetler (EvrakNo,VadeTarihi,IDSenet,Tutar,SonPozisyon) values (41,'2025.2.1',1,100,'Verildi'), (42,'2025.2.1',2,200,'Bankadan Ödeme')")
        InTask(Of CEKSENETDEVIR)("63 - Çek / Senet İşlemleri Devri",
            Sub(f)
                Pick(f.Combo1, kaynak)
                Pick(f.Combo2, hedef)
                ' Check4 is the only box left unticked, and VerilenSenetler is the only table
                ' expected to stay empty, even though its Verildi row matches the one carried for
                ' VerilenCekler.
                f.Check1.Checked = True : f.Check2.Checked = True : f.Check3.Checked = True : f.Check4.Checked = False
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal(11, CInt(Scalar("select EvrakNo from [D06].AlinanCekler where Kod2='Devir'")))
        Assert.Equal(1, Count("[D06].AlinanCekler", "1=1"))
        Assert.Equal(21, CInt(Scalar("select EvrakNo from [D06].VerilenCekler where Kod2='Devir'")))
        Assert.Equal(1, Count("[D06].VerilenCekler", "1=1"))
        Assert.Equal(31, CInt(Scalar("select EvrakNo from [D06].AlinanSenetler where Kod2='Devir'")))
        Assert.Equal(1, Count("[D06].AlinanSenetler", "1=1"))
        Assert.Equal(0, Count("[D06].VerilenSenetler", "1=1"))
    End Sub

    <Fact>
    Public Sub MuhasebeBakiyeDevredilir()
        Dim kaynak As String = Company("D07"), hedef As String = Company("D08")
        For Each h As String In {"100", "320", "600"}
            Exec("insert into [D07].MuhasebeHesapKartlari (HesapKodu,HesapAdi) values ('" & h & "','Hesap " & h & "')")
        Next
        Dim satir = Sub(h As String, tur As String, tutar As Integer, madde As Integer) Exec("insert into [D07].MuhasebeIslemleri (HesapKodu,FisNo,MaddeNo,IslemTuru,Tutar) values ('" & h & "',1," & madde & ",'" & tur & "'," & tutar & ")")
        ' Per account: 100 nets 500 - 200 = 300 Borç, 320 has 150 Alacak, and 600 nets 10 - 10 =
        ' 0, which the last assert expects to be left out.
        satir("100", "Borç", 500, 1) : satir("100", "Alacak", 200, 2) : satir("320", "Alacak", 150, 3) : satir("600", "Borç", 10, 4) : satir("600", "Alacak", 10, 5)
        ' The target's existing slip is FisNo 7 with MaddeNo 12, so the opening slip is expected
        ' at FisNo 8 and MaddeNo 13, shared by both carried rows.
        Exec("insert into [D08].MuhasebeIslemleri (HesapKodu,FisNo,MaddeNo) values ('X',7,12)")
        InTask(Of MHIDEVIR)("64 - Muhasebe Bakiye Devri",
            Sub(f)
                Pick(f.Combo3, kaynak)
                Pick(f.Combo2, hedef)
                f.MaskEdBox1.Value = New Date(2025, 1, 1)
                ' Pressing Enter in the date box must move focus to Button1 before it is clicked.
                PressEnter(f.MaskEdBox1)
                Assert.Same(f.Button1, f.ActiveControl)
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal(1, Count("[D08].MuhasebeIslemleri", "HesapKodu='100' and IslemTuru='Borç' and BorcTutar=300 and AlacakTutar=0 and FisNo=8 and MaddeNo=13 and FisTipi='Açılış' and Ay='1' and VadeTarihi='Jan  1 202'"))
        Assert.Equal(1, Count("[D08].MuhasebeIslemleri", "HesapKodu='320' and IslemTuru='Alacak' and AlacakTutar=150 and Tutar=150 and FisNo=8 and MaddeNo=13"))
        Assert.Equal(0, Count("[D08].MuhasebeIslemleri", "HesapKodu='600'"))
    End Sub

    ''' <summary>
    ''' Inserts one journal row. HesapKodu is H followed by the slip and item numbers (H51 for slip
    ''' 5, item 1), and Kod3 is '0'.
    ''' </summary>
    Private Shared Sub Fis(ByVal sirket As String, ByVal tip As String, ByVal fisNo As Integer, ByVal maddeNo As Integer, ByVal tarih As String)
        Exec("insert into [" & sirket & "].MuhasebeIslemleri (HesapKodu,FisNo,MaddeNo,FisTipi,Tarih,Kod3) values ('H" & fisNo & maddeNo & "'," & fisNo & "," & maddeNo & ",'" & tip & "','" & tarih & "','0')")
    End Sub

    Private Shared Function Numaralar(ByVal sirket As String, ByVal kolon As String) As String
        ' Lists a numeric column as comma-separated integers in Row_ID order. The asserts compare
        ' this list against the Fis calls in the order they are written.
        Return Scalar("select string_agg(cast(cast(" & kolon & " as int) as varchar), ',' order by Row_ID) from [" & sirket & "].MuhasebeIslemleri").ToString
    End Function

    ''' <summary>
    ''' Fills forms 51 and 52 through controls looked up by name, so one routine serves both form
    ''' types. It sets Combo1 to the company, Combo2 to the slip type, the dates to 1-31 March 2024
    ''' and the single NumericText to the start number, and ticks CheckBox1 only on the item-number
    ''' form.
    ''' </summary>
    Private Shared Sub Duzenle(Of T As Form)(ByVal task As String, ByVal sirket As String, ByVal tip As String, ByVal baslangic As String, ByVal fisNo As Boolean)
        InTask(Of T)(task,
            Sub(f)
                Dim combos = f.Controls.OfType(Of ComboBox).ToDictionary(Function(c) c.Name)
                Pick(combos("Combo1"), sirket)
                Pick(combos("Combo2"), tip)
                Dim pickers = f.Controls.OfType(Of DateTimePicker).ToDictionary(Function(c) c.Name)
                pickers("MaskEdBox1").Value = New Date(2024, 3, 1)
                pickers("MaskEdBox2").Value = New Date(2024, 3, 31)
                f.Controls.OfType(Of NumericText).Single.Text = baslangic
                If TypeOf f Is MUHMADDENODUZENLEME Then CType(CObj(f), MUHMADDENODUZENLEME).CheckBox1.Checked = fisNo
                ' Single throws unless the form has exactly one Button, as it does above for the
                ' NumericText, so the click cannot land on another button.
                f.Controls.OfType(Of Button).Single.PerformClick()
            End Sub)
    End Sub

    ''' <summary>The comment's example: from 100, (Tahsil 5), (Tahsil 5), (Tahsil 7), (Mahsup 7) become 100, 100, 101, 102; a row out of the range keeps its number.</summary>
    <Fact>
    Public Sub FisNumaralariDuzenlenir()
        Dim sirket As String = Company("R01")
        Fis("R01", "Tahsil", 5, 1, "2024.3.5") : Fis("R01", "Tahsil", 5, 2, "2024.3.5") : Fis("R01", "Tahsil", 7, 3, "2024.3.5") : Fis("R01", "Mahsup", 7, 4, "2024.3.5") : Fis("R01", "Tahsil", 9, 5, "2024.4.2")
        ' A blank slip type is passed here, and the Mahsup row is renumbered along with the Tahsil
        ' rows, so a blank type covers every type.
        Duzenle(Of MUHFISNODUZENLEME)("51 - Muhasebe Fiş No Düzenleme", sirket, " ", "100", False)
        Assert.Equal("100,100,101,102,9", Numaralar("R01", "FisNo"))
        ' This second pass is limited to Mahsup and starts at 1. Only the Mahsup row changes (102
        ' becomes 1), and the Tahsil rows keep 100, 100 and 101.
        Duzenle(Of MUHFISNODUZENLEME)("51 - Muhasebe Fiş No Düzenleme", sirket, "Mahsup", "1", False)
        Assert.Equal("100,100,101,1,9", Numaralar("R01", "FisNo"))
    End Sub

    ''' <summary>Space in a date box sets today's date; the window stays open.</summary>
    <Fact>
    Public Sub TarihKutusundaBoslukBugunuVerir()
        InTask(Of MUHFISNODUZENLEME)("51 - Muhasebe Fiş No Düzenleme",
            Sub(f)
                f.MaskEdBox1.Value = New Date(2024, 3, 1)
                ' Control.OnKeyPress is protected, so it is invoked by reflection on the date box
                ' to feed it a space key press as if it were typed.
                GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.MaskEdBox1, New Object() {New KeyPressEventArgs(" "c)})
                Assert.Equal(Today, f.MaskEdBox1.Value.Date)
                Assert.True(f.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub MaddeNumaralariDuzenlenir()
        Dim sirket As String = Company("R02")
        ' The first two rows share slip 4 and item 5 although they are dated a day apart, and the
        ' next assert expects them to share the new item number too.
        Fis("R02", "Tahsil", 4, 5, "2024.3.5") : Fis("R02", "Tahsil", 4, 5, "2024.3.6") : Fis("R02", "Tahsil", 6, 8, "2024.3.7") : Fis("R02", "Mahsup", 9, 8, "2024.3.8")
        ' With the box unticked, item numbers run from 1 in row order and equal pairs share a
        ' number, giving 1, 1, 2, 3.
        Duzenle(Of MUHMADDENODUZENLEME)("52 - Muhasebe Madde No Düzenleme", sirket, " ", "1", False)
        Assert.Equal("1,1,2,3", Numaralar("R02", "MaddeNo"))
        ' With CheckBox1 ticked, the expected result 4, 4, 6, 9 equals each row's FisNo.
        Duzenle(Of MUHMADDENODUZENLEME)("52 - Muhasebe Madde No Düzenleme", sirket, " ", "1", True)
        Assert.Equal("4,4,6,9", Numaralar("R02", "MaddeNo"))
    End Sub

End Class
