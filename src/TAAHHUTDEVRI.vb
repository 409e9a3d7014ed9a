''' <summary>
''' Copies the rows of seven tables from one company's database schema into another company's
''' schema. On load, the form fills two identical drop-downs with every company's code and name from
''' dbo.Sirketler. The button handler then checks that a source (Combo1) and a target (Combo2) are
''' both chosen and are different. It takes each schema name from the first three characters of the
''' selected text and runs one INSERT ... SELECT per table through
''' ClassFunction.TablodaInsertDeleteUpdate. A confirmation follows the last statement and the form
''' closes.
''' </summary>
Public Class TAAHHUTDEVRI

    ''' <summary>
    ''' Reads each row of dbo.Sirketler over a connection this method opens itself. It adds the same
    ''' "code - name" string to both boxes, so any listed company can be the source or the target.
    ''' The click handler relies on the code being exactly the first three characters of this
    ''' string.
    ''' </summary>
    Private Sub TAAHHUTDEVRI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim connect As New SqlClient.SqlConnection(CONNECTION)
        ' A connection created on the previous line is always Closed, so this opens it every time.
        If connect.State = ConnectionState.Closed Then connect.Open()
        Dim Komut As New SqlClient.SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", connect)
        Dim dr As SqlClient.SqlDataReader
        dr = Komut.ExecuteReader
        While dr.Read
            ' If the code is ABC and the name is Sample, both lists get "ABC - Sample", and
            ' Left(..., 3) later turns this back into the schema name ABC.
            Combo1.Items.Add(dr.Item("SirketKod").ToString & " - " & dr.Item("SirketAdi").ToString)
            Combo2.Items.Add(dr.Item("SirketKod").ToString & " - " & dr.Item("SirketAdi").ToString)

        End While

        ' Runs only after the loop has read every row, so both lists are complete before the
        ' connection is released.
        connect.Close()
        connect.Dispose()
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first one that fails: empty source, empty target,
    ''' then identical selections. The copies run only when all three pass. No statement filters out
    ''' rows already in the target, so running the copy twice appends the same rows again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")

        Else
            ' The target schema comes from Combo2 and the source schema from Combo1. Each is the
            ' first three characters of the selection, with any ] doubled so the name stays inside
            ' its brackets. Values map to columns by position, so both column lists must keep the
            ' same order. There is no WHERE clause, so every source row is appended. Kod5 is not
            ' copied; it is written as a single space.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutTeklifMaliyet ([MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [CHKKodu], [CHKAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu]) select [MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [CHKKodu], [CHKAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], ' ', [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutTeklifMaliyet")
            ' Every listed column is copied unchanged, in the same order on both sides.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutKesifOzeti ([Tarih], [EvrakNo], [Seri], [IdNo], [CHKKodu], [CHKAdi], [CHKAdi2], [Adres1], [Adres2], [Adres3], [Telefon], [Telefon2], [TcKimlikNo], [KesifAlan], [KesfeGiden], [KesifTarihi], [Referans], [Netice], [AnlasmaYapildi], [Notlar], [AnlasmaTutari], [Pesinat], [TaksitSayisi], [FaizOrani], [TaksitTutari], [ToplamTutar], [Tip], [T], [Aciklama], [Miktar], [Fiyat], [Tutar], [Kaydeden], [ProjeMaliyeti], [Iscilik], [VadeFarki], [KdvOtomatik], [Kdv], [ToplamMaliyet], [Kar], [KarYuzdesi]) select [Tarih], [EvrakNo], [Seri], [IdNo], [CHKKodu], [CHKAdi], [CHKAdi2], [Adres1], [Adres2], [Adres3], [Telefon], [Telefon2], [TcKimlikNo], [KesifAlan], [KesfeGiden], [KesifTarihi], [Referans], [Netice], [AnlasmaYapildi], [Notlar], [AnlasmaTutari], [Pesinat], [TaksitSayisi], [FaizOrani], [TaksitTutari], [ToplamTutar], [Tip], [T], [Aciklama], [Miktar], [Fiyat], [Tutar], [Kaydeden], [ProjeMaliyeti], [Iscilik], [VadeFarki], [KdvOtomatik], [Kdv], [ToplamMaliyet], [Kar], [KarYuzdesi] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutKesifOzeti")
            ' EvrakNo is written as a single space instead of being copied, so the copied rows
            ' keep their other fields but not their original document number.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutTeklifUstaBilgileri ([EvrakNo], [UstaKodu], [UstaAdi], [IscilikTipiT], [IscilikTipiTAciklama], [IscilikTipiAciklama], [IscilikTipiMiktar], [IscilikTipiFiyat], [Iscilik], [IDUstaKodu]) select ' ', [UstaKodu], [UstaAdi], [IscilikTipiT], [IscilikTipiTAciklama], [IscilikTipiAciklama], [IscilikTipiMiktar], [IscilikTipiFiyat], [Iscilik], [IDUstaKodu] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutTeklifUstaBilgileri")
            ' Only rows whose Parametre1 equals 'Taahhüt Teklif' are copied; all other description
            ' rows stay in the source schema only.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].AciklamaTanimlar ([Parametre1], [Parametre2], [Aciklama]) select [Parametre1], [Parametre2], [Aciklama] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].AciklamaTanimlar where  Parametre1='Taahhüt Teklif'")
            ' Uses the same column mapping as the TaahhutTeklifMaliyet copy above, with Kod5 again
            ' written as a single space.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutMaliyet ([MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [CHKKodu], [CHKAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu]) select [MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [CHKKodu], [CHKAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], ' ', [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutMaliyet")
            ' AnlasmaTutariEvrakNo, PesinatEvrakNo and IadelerEvrakNo are written as single
            ' spaces, while SenetlerEvrakNo and CeklerEvrakNo are copied as they are. Because of
            ' the positional mapping, the three literals must stay at the positions of those three
            ' columns.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutProjeTakibi ([Tarih], [EvrakNo], [Seri], [IdNo], [CHKKodu], [CHKAdi], [Adres1], [Adres2], [Adres3], [Telefon1], [Telefon2], [TesisatNo], [DAgizSayisi], [DAdet], [KAgizSayisi], [KAdet], [KalDSayisi], [KalBCinsi], [Kod1], [Kod2], [Kod3], [Muhendis], [GazBolgesi], [Randevu1Eksik], [Randevu2Eksik], [Randevu3Eksik], [GMuhendis], [SeriNo], [AnlasmaYapildi], [IseBaslandi], [IsBitirildi], [RoleveAlindi], [ProjeCizildi], [ProjeVerildi], [ProjeOnaylandi], [SozlesmeYapildi], [SayacTakildi], [Randevu1], [Randevu2], [Randevu3], [KontrolYapildi], [GazAcildi], [CihazCalisti], [Diger1], [Diger2], [Diger3], [Diger1Aciklama], [Diger2Aciklama], [Diger3Aciklama], [AnlasmaYapildiTarih], [IseBaslandiTarih], [IsBitirildiTarih], [RoleveAlindiTarih], [ProjeCizildiTarih], [ProjeVerildiTarih], [ProjeOnaylandiTarih], [SozlesmeYapildiTarih], [SayacTakildiTarih], [Randevu1Tarih], [Randevu2Tarih], [Randevu3Tarih], [KontrolYapildiTarih], [GazAcildiTarih], [CihazCalistiTarih], [CihazPrimi], [AboneligiVar], [AbonelikTarih], [AnlasmaTutari], [NakitTahsilat], [Senetler], [Cekler], [ProjeMaliyeti], [Iadeler], [Iscilik], [SenetVadeFarki], [CekVadeFarki], [KdvOtomatik], [Kdv], [ToplamMaliyet], [Kar], [KarYuzdesi], [AnlasmaTutariEvrakNo], [PesinatEvrakNo], [SenetlerEvrakNo], [CeklerEvrakNo], [IadelerEvrakNo]) select [Tarih], [EvrakNo], [Seri], [IdNo], [CHKKodu], [CHKAdi], [Adres1], [Adres2], [Adres3], [Telefon1], [Telefon2], [TesisatNo], [DAgizSayisi], [DAdet], [KAgizSayisi], [KAdet], [KalDSayisi], [KalBCinsi], [Kod1], [Kod2], [Kod3], [Muhendis], [GazBolgesi], [Randevu1Eksik], [Randevu2Eksik], [Randevu3Eksik], [GMuhendis], [SeriNo], [AnlasmaYapildi], [IseBaslandi], [IsBitirildi], [RoleveAlindi], [ProjeCizildi], [ProjeVerildi], [ProjeOnaylandi], [SozlesmeYapildi], [SayacTakildi], [Randevu1], [Randevu2], [Randevu3], [KontrolYapildi], [GazAcildi], [CihazCalisti], [Diger1], [Diger2], [Diger3], [Diger1Aciklama], [Diger2Aciklama], [Diger3Aciklama], [AnlasmaYapildiTarih], [IseBaslandiTarih], [IsBitirildiTarih], [RoleveAlindiTarih], [ProjeCizildiTarih], [ProjeVerildiTarih], [ProjeOnaylandiTarih], [SozlesmeYapildiTarih], [SayacTakildiTarih], [Randevu1Tarih], [Randevu2Tarih], [Randevu3Tarih], [KontrolYapildiTarih], [GazAcildiTarih], [CihazCalistiTarih], [CihazPrimi], [AboneligiVar], [AbonelikTarih], [AnlasmaTutari], [NakitTahsilat], [Senetler], [Cekler], [ProjeMaliyeti], [Iadeler], [Iscilik], [SenetVadeFarki], [CekVadeFarki], [KdvOtomatik], [Kdv], [ToplamMaliyet], [Kar], [KarYuzdesi], ' ', ' ', [SenetlerEvrakNo], [CeklerEvrakNo], ' ' from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutProjeTakibi")
            ' As in the TaahhutTeklifUstaBilgileri copy, EvrakNo is written as a single space,
            ' while the remaining columns, including HakedisEvrakNo, carry over unchanged.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].TaahhutUstaBilgileri ([EvrakNo], [UstaKodu], [UstaAdi], [IscilikTipiT], [IscilikTipiTAciklama], [IscilikTipiAciklama], [IscilikTipiMiktar], [IscilikTipiFiyat], [Iscilik], [HakedisTutar], [HakedisEvrakNo], [BaslangicTarihi], [BitisTarihi], [IDUstaKodu], [Tip]) select ' ', [UstaKodu], [UstaAdi], [IscilikTipiT], [IscilikTipiTAciklama], [IscilikTipiAciklama], [IscilikTipiMiktar], [IscilikTipiFiyat], [Iscilik], [HakedisTutar], [HakedisEvrakNo], [BaslangicTarihi], [BitisTarihi], [IDUstaKodu], [Tip] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].TaahhutUstaBilgileri")

            ' Shown once, after the last of the seven statements has been issued.
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
            ' Closing the form means another copy needs the form to be opened again, which reloads
            ' both lists through the Load handler.
            Me.Close()
        End If
    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
