' Copies every KarmaKoli2 row from one company's schema into another's. On load, both drop-downs
' are filled with the same company list, each entry written as a code, a dash and a name. The
' button checks the two choices. It then builds a single INSERT ... SELECT whose target and source
' schemas are the first three characters of those entries.
Imports System.Data.SqlClient

Public Class KARMAKOLITRANSFERI

     Private Sub KARMAKOLITRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

          Dim baglan As SqlConnection = New SqlConnection(CONNECTION)
          If baglan.State = ConnectionState.Closed Then baglan.Open()
          Dim komut As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", baglan)
          Dim oku As SqlDataReader = komut.ExecuteReader
          While oku.Read
               ' The click handler later takes the first three characters of this text as the
               ' schema name, so an entry such as "001 - Name" yields schema 001.
               Combo1.Items.Add(oku("SirketKod").ToString & " - " & oku("SirketAdi").ToString)
               Combo2.Items.Add(oku("SirketKod").ToString & " - " & oku("SirketAdi").ToString)
          End While
          baglan.Close()
          baglan.Dispose()

     End Sub

     Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

          If Combo1.Text = "" Then
               MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Şirket Adı Kontrolü")
               Exit Sub
          End If
          If Combo2.Text = "" Then
               MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Şirket Adı Kontrolü")
               Exit Sub
          End If
          ' Trim ignores surrounding blanks, so the same entry in both boxes is rejected even when
          ' typed with extra spaces.
          If Trim(Combo1.Text) = Trim(Combo2.Text) Then
               MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Aras")
               Exit Sub
          End If

          ' Doubling any ] keeps the code inside its bracketed schema name. Both sides list the
          ' same columns in the same order, so each copied row keeps every listed value, and rows
          ' already in the target stay in place.
          Dim QUERY As String = "INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].KarmaKoli2 ([MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [MamulMalKodu], [MamulMalAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu]) select [MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [MamulMalKodu], [MamulMalAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [OranIskonto3], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [OranIskonto2], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu] from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].KarmaKoli2"
          ClassFunction.TablodaInsertDeleteUpdate(QUERY)

          ' This message appears whenever the call above returns, whatever number of rows it
          ' copied.
          MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
     End Sub

     Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

     End Sub
End Class
