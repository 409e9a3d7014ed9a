' Lets the user copy accounting account cards from one company to another, where each company's
' data lives in its own schema of one database. On load, each row of Sirketler is listed as "code
' - name" in both combo boxes. On Button1, the first three characters of each selection become the
' source and target schema names. Check1 copies the 'Ana Hesap' rows and Check2 the 'Alt Hesap'
' rows, each as one INSERT ... SELECT string passed to ClassFunction.TablodaInsertDeleteUpdate.
Imports System.Data.SqlClient
Public Class MHKTRANSFERI

    Private Sub MHKTRANSFERI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Con As New SqlConnection(CONNECTION)

        If Con.State = ConnectionState.Closed Then
            Con.Open()
        End If

        Dim Komut As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", Con)


        Dim Oku As SqlDataReader
        ' Each company row goes into both lists, so source and target offer the same items in the
        ' same order.
        Oku = Komut.ExecuteReader
        While Oku.Read
            Combo1.Items.Add(Oku("SirketKod").ToString + " - " + Oku("SirketAdi").ToString)
            Combo2.Items.Add(Oku("SirketKod").ToString + " - " + Oku("SirketAdi").ToString)
        End While
        Con.Close()
        Con.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If

        If Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If

        ' Both texts come from the same "code - name" list, so equal text means one company was
        ' picked twice.
        If Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        If Check1.Checked = True Then
            ' For a selection such as "A01 - Name", Strings.Left gives "A01", so the table becomes
            ' [A01].MuhasebeHesapKartlari. Doubling "]" stops the bracketed schema name from
            ' closing early.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Strings.Left(Combo2.Text, 3).Replace("]", "]]") & "].MuhasebeHesapKartlari ([HesapKodu], [HesapKodu2], [HesapAdi], [HesapAdi2], [KartTipi], [MasrafMerkeziKodu], [MasrafMerkeziAdi], [DovizCinsi], [Kod1], [Kod2], [Kod3], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati]) select [HesapKodu], [HesapKodu2], [HesapAdi], [HesapAdi2], [KartTipi], [MasrafMerkeziKodu], [MasrafMerkeziAdi], [DovizCinsi], [Kod1], [Kod2], [Kod3], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati] from [" & Strings.Left(Combo1.Text, 3).Replace("]", "]]") & "].MuhasebeHesapKartlari where KartTipi='Ana Hesap'")
        End If

        If Check2.Checked = True Then
            ' When both boxes are checked, this runs after the main-account copy. All listed
            ' columns, audit fields included, are copied unchanged.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Strings.Left(Combo2.Text, 3).Replace("]", "]]") & "].MuhasebeHesapKartlari ([HesapKodu], [HesapKodu2], [HesapAdi], [HesapAdi2], [KartTipi], [MasrafMerkeziKodu], [MasrafMerkeziAdi], [DovizCinsi], [Kod1], [Kod2], [Kod3], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati]) select [HesapKodu], [HesapKodu2], [HesapAdi], [HesapAdi2], [KartTipi], [MasrafMerkeziKodu], [MasrafMerkeziAdi], [DovizCinsi], [Kod1], [Kod2], [Kod3], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati] from [" & Strings.Left(Combo1.Text, 3).Replace("]", "]]") & "].MuhasebeHesapKartlari where KartTipi='Alt Hesap'")
        End If

        ' Shown even when neither box is checked and no SQL was built.
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)

    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
