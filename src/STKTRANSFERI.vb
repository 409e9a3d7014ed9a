' Copies stock card rows from one company's StokKartlari table into another company's table. On
' load, both combo boxes are filled from Sirketler with the same "code - name" entries. The button
' handler checks the two selections, then takes the first three characters of each combo's text as
' a schema name. It runs a single INSERT ... SELECT through
' ClassFunction.TablodaInsertDeleteUpdate.
Imports System.Data.SqlClient
Public Class STKTRANSFERI
    Private Sub STKTRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim baglanti As New SqlClient.SqlConnection(CONNECTION)
        If baglanti.State = ConnectionState.Closed Then
            baglanti.Open()
        End If
        ' Each company row goes into both combos in the same format, so any company can be chosen
        ' as source or target.
        Dim command As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", baglanti)
        Dim reader As SqlDataReader = command.ExecuteReader
        While reader.Read = True
            ' The click handler reads only the first three characters of this text, for example
            ' "ABC - Xyz" gives "ABC".
            Combo1.Items.Add(reader("SirketKod").ToString & " - " & reader("SirketAdi").ToString)
            Combo2.Items.Add(reader("SirketKod").ToString & " - " & reader("SirketAdi").ToString)
        End While
        baglanti.Close()
        baglanti.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Each failed check shows a message and exits before any SQL runs.
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        If Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        ' Compares the whole trimmed entries, which stops a company from being copied onto itself.
        If Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        ' Any "]" in the three-character prefix is doubled so it stays inside the bracketed
        ' identifier. The two column lists pair up by position, so a column added to one list must
        ' be added to the other at the same place. Every source row is copied with no filter. For
        ' example, source "ABC - X" and target "DEF - Y" give INSERT INTO [DEF].StokKartlari ...
        ' FROM [ABC].StokKartlari.
        ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].StokKartlari (MalKodu,MalAdi,MalAdi2,Birim,KritikStok,AzamiStok,KartTuru,TipKodu,GrupKodu,OzelKodu,UreticiKodu,UreticiUnvan,IskontoOran,KdvOran,OtvOran,DovizCinsi,Kod1,Kod2,Kod3,Kod4,Kod5,Kod6,Kod7,Kod8,Kod9,Kod10,Kod11,Kod12,Kod13,Kod14,Aciklama,Aciklama2,Barkod1,Barkod2,Barkod3,SatisFiyati1,SatisFiyati2,SatisFiyati3,KDVDahilHaric1,KDVDahilHaric2,KDVDahilHaric3,DovizSatisFiyati1,DovizSatisFiyati2,DovizSatisFiyati3,DovizCinsi1,DovizCinsi2,DovizCinsi3,Birim2,Birim3,Birim2Islec,Birim3Islec,Katsayi2,Katsayi3,ParaBirimi1,ParaBirimi2,ParaBirimi3,Kaydeden,KayitTarihi,KayitSaati,Degistiren,DegisiklikTarihi,DegisiklikSaati,SatisFiyati4,DovizSatisFiyati4,AlimFiyati1,AlimFiyati2,AlimFiyati3,AlimFiyati4,DovizAlimFiyati1,DovizAlimFiyati2,DovizAlimFiyati3,DovizAlimFiyati4) select MalKodu,MalAdi,MalAdi2,Birim,KritikStok,AzamiStok,KartTuru,TipKodu,GrupKodu,OzelKodu,UreticiKodu,UreticiUnvan,IskontoOran,KdvOran,OtvOran,DovizCinsi,Kod1,Kod2,Kod3,Kod4,Kod5,Kod6,Kod7,Kod8,Kod9,Kod10,Kod11,Kod12,Kod13,Kod14,Aciklama,Aciklama2,Barkod1,Barkod2,Barkod3,SatisFiyati1,SatisFiyati2,SatisFiyati3,KDVDahilHaric1,KDVDahilHaric2,KDVDahilHaric3,DovizSatisFiyati1,DovizSatisFiyati2,DovizSatisFiyati3,DovizCinsi1,DovizCinsi2,DovizCinsi3,Birim2,Birim3,Birim2Islec,Birim3Islec,Katsayi2,Katsayi3,ParaBirimi1,ParaBirimi2,ParaBirimi3,Kaydeden,KayitTarihi,KayitSaati,Degistiren,DegisiklikTarihi,DegisiklikSaati,SatisFiyati4,DovizSatisFiyati4,AlimFiyati1,AlimFiyati2,AlimFiyati3,AlimFiyati4,DovizAlimFiyati1,DovizAlimFiyati2,DovizAlimFiyati3,DovizAlimFiyati4 from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].StokKartlari")
        ' Shown once the call returns, without checking any result from it.
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)

    End Sub
End Class
