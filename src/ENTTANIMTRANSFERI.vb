' Copies accounting-integration definition rows from one company's schema into another's. On load,
' both combo boxes are filled with the same "code - name" entries read from the Sirketler table.
' On click, the form checks that a source (Combo1) and a target (Combo2) are chosen and differ. It
' then takes the first three characters of each entry as schema names and passes a single INSERT
' ... SELECT to ClassFunction.TablodaInsertDeleteUpdate.
Imports System.Data.SqlClient

Public Class ENTTANIMTRANSFERI

    Private Sub ENTTANIMTRANSFERI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim baglanti As New SqlClient.SqlConnection(CONNECTION)

        If baglanti.State = ConnectionState.Closed Then
            baglanti.Open()
        End If


        Dim comm As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", baglanti)
        Dim reader As SqlDataReader = comm.ExecuteReader

        Do While reader.Read = True
            ' Each entry reads "code - name", so for "ABC - Merkez", Strings.Left(…, 3) in
            ' Button1_Click yields "ABC".
            Combo1.Items.Add(reader.Item("SirketKod").ToString + " - " + reader.Item("SirketAdi").ToString)
            Combo2.Items.Add(reader.Item("SirketKod").ToString + " - " + reader.Item("SirketAdi").ToString)
        Loop

        baglanti.Close()
        baglanti.Dispose()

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

        ' Compares the whole trimmed entries, so choosing the same company in both boxes stops the
        ' copy.
        If Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        ' Doubling "]" keeps each schema name inside its brackets. Rows go in source Row_ID order,
        ' and Row_ID itself is not among the copied columns.
        ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Strings.Left(Combo2.Text, 3).Replace("]", "]]") & "].MuhasebeEntegrasyonTablosu ([RowNumber], [KaynakEvrakTipi], [SatirTipi], [Tanim1], [Tanim2], [Tanim3], [Tanim4], [Aciklama1], [Aciklama2], [Aciklama3], [Aciklama4], [TanimSQL], [AciklamaSQL], [SonKaydeden], [LenTanim1], [LenTanim2], [LenTanim3], [LenTanim4], [LenAciklama1], [LenAciklama2], [LenAciklama3], [LenAciklama4], [FisTipi]) select [RowNumber], [KaynakEvrakTipi], [SatirTipi], [Tanim1], [Tanim2], [Tanim3], [Tanim4], [Aciklama1], [Aciklama2], [Aciklama3], [Aciklama4], [TanimSQL], [AciklamaSQL], [SonKaydeden], [LenTanim1], [LenTanim2], [LenTanim3], [LenTanim4], [LenAciklama1], [LenAciklama2], [LenAciklama3], [LenAciklama4], [FisTipi] from [" & Strings.Left(Combo1.Text, 3).Replace("]", "]]") & "].MuhasebeEntegrasyonTablosu  order by Row_ID")
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)

    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
