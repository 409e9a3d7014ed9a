' Lets the user copy every current-account card row from one company's CariHesapKartlari table
' into another company's table of the same name. On load, the form fills both combo boxes from the
' Sirketler table. The button handler validates the two choices and then runs a single INSERT ...
' SELECT. The source and target schema names are cut from the first three characters of each
' combo's text.
Imports System.Data.SqlClient

Public Class CHKTRANSFERI
    Private Sub CHKTRANSFERI_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim CNN As New SqlConnection(CONNECTION)
        If CNN.State = ConnectionState.Closed Then CNN.Open()
        ' The query has no ORDER BY, so the list order is whatever SQL Server returns.
        Dim SCM As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CNN)
        Dim SDR As SqlDataReader = SCM.ExecuteReader

        Do While SDR.Read

            ' Both lists get the same "code - name" text, so the handler can parse either one the
            ' same way.
            Combo1.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)
            Combo2.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)

        Loop
        CNN.Close()
        CNN.Dispose()


    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click


        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
        Else
            ' Left(…, 3) takes "ABC" from "ABC - Name", so company codes are expected to be three
            ' characters. Doubling "]" keeps a bracket inside that text from closing the [..]
            ' identifier. Both column lists must stay in the same order, because INSERT ... SELECT
            ' matches columns by position. Rows are copied as a whole table, with no filter and no
            ' check for existing keys in the target.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Microsoft.VisualBasic.Left(Combo2.Text, 3).Replace("]", "]]") & "].CariHesapKartlari (HesapKodu , HesapAdi, HesapAdi2, KartTipi, FaturaAdresi1, FaturaAdresi2, FaturaAdresi3, Telefon1, Telefon2, Faks1, Faks2, Yetkili, Email, WebAdresi, VergiDairesi, VergiNo, IskontoOrani, OpsiyonGunu, OdemeGunu, DovizCinsi, KrediLimiti, DovizKrediLimiti, BolgeKodu, OzelKodu, GrupKodu, TipKodu, Kod1, Kod2, Kod3, Kod4, Kod5, Kod6, Kod7, Kod8, Kod9, Kod10, Kod11, Kod12, Kod13, Kod14, Aciklama1, Aciklama2, NufusCuzdanSeriNo, TCKimlikNo, AnaAdi, BabaAdi, DogumTarihi, DogumYeri, KefilAdi, KefilTelefon, KefilNufusCuzdanSeriNo, KefilTCKimlikNo, KefilAnaAdi, KefilBabaAdi, KefilDogumTarihi, KefilDogumYeri, KefilAdresi1, KefilAdresi2, TeslimAlan, TeslimAdresi1, TeslimAdresi2, TeslimAdresi3, Kaydeden, KayitTarihi, KayitSaati, KayitKaynak, Degistiren, DegisiklikTarihi, DegisiklikSaati, DegisiklikKaynak) select HesapKodu , HesapAdi, HesapAdi2, KartTipi, FaturaAdresi1, FaturaAdresi2, FaturaAdresi3, Telefon1, Telefon2, Faks1, Faks2, Yetkili, Email, WebAdresi, VergiDairesi, VergiNo, IskontoOrani, OpsiyonGunu, OdemeGunu, DovizCinsi, KrediLimiti, DovizKrediLimiti, BolgeKodu, OzelKodu, GrupKodu, TipKodu, Kod1, Kod2, Kod3, Kod4, Kod5, Kod6, Kod7, Kod8, Kod9, Kod10, Kod11, Kod12, Kod13, Kod14, Aciklama1, Aciklama2, NufusCuzdanSeriNo, TCKimlikNo, AnaAdi, BabaAdi, DogumTarihi, DogumYeri, KefilAdi, KefilTelefon, KefilNufusCuzdanSeriNo, KefilTCKimlikNo, KefilAnaAdi, KefilBabaAdi, KefilDogumTarihi, KefilDogumYeri, KefilAdresi1, KefilAdresi2, TeslimAlan, TeslimAdresi1, TeslimAdresi2, TeslimAdresi3, Kaydeden, KayitTarihi, KayitSaati, KayitKaynak, Degistiren, DegisiklikTarihi, DegisiklikSaati, DegisiklikKaynak from [" & Microsoft.VisualBasic.Left(Combo1.Text, 3).Replace("]", "]]") & "].CariHesapKartlari")
            ' The message appears once the call returns; its result is not checked.
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Combo2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
