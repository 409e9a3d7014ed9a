' Lists the companies in dbo.Sirketler in a grid and lets the user add one through a modal dialog
' or delete the selected one. The grid reloads each time the form is activated, so it picks up
' changes made in the add dialog once that dialog closes. A deletion runs in order: a backup of
' the ARAS database, dropping a fixed set of tables in the schema named by the company code,
' revoking the database user and login of that same name, and finally deleting the Sirketler row.
' Every statement except the listing query goes through ClassFunction.TablodaInsertDeleteUpdate,
' and failures are caught by reading Err under On Error Resume Next.
Imports System.Data.SqlClient
Public Class SIRKETACILIS
    ''' <summary>
    ''' Activated fires on every return to the form, including when SIRKETEKLEMEPENCERESI.ShowDialog
    ''' returns, so a newly added company shows without an explicit refresh.
    ''' </summary>
    Private Sub SIRKETACILIS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Listele()
    End Sub
    Sub Listele()
        Dim cnn As New SqlClient.SqlConnection(CONNECTION)
        Dim da As New SqlDataAdapter("select SirketKod,SirketAdi from dbo.Sirketler", cnn)

        Dim ds As New DataSet
        ' Fill opens the closed connection itself and closes it again when done, so the Close
        ' below finds it already closed.
        da.Fill(ds, "KodPenceresi")
        dataGridView1.DataSource = ds.Tables("KodPenceresi")
        cnn.Close()

        ' Column indices follow the select list: 0 is SirketKod and 1 is SirketAdi. The delete
        ' handler reads the code from cell 0, so SirketKod must stay first in the query.
        dataGridView1.Columns(0).Width = 100
        dataGridView1.Columns(1).Width = 170
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        If dataGridView1.CurrentRow Is Nothing Then MsgBox("Lütfen Şirket Seçiniz!", vbCritical, "ARAS") : Exit Sub
        ' A failing drop below is skipped and the next one still runs, so a company missing some
        ' of these tables still loses the rest. A failing backup, login removal or row delete
        ' stops the deletion with its error.
        On Error Resume Next

        ' The code is trimmed wherever it is used below, so padding stored with it does not reach
        ' the schema, user or login names.
        Dim sirketkodu As String = dataGridView1.Rows(dataGridView1.CurrentRow.Index).Cells(0).Value
        Dim Soru As Integer
        Soru = MsgBox("Şirketi Silmek İstiyor Musunuz?", vbQuestion + vbYesNo, "ARAS")
        If Soru = vbYes Then

            ' The file name is C:\ plus KULLANICI with quotes doubled, plus the date in the
            ' current culture's text form. WITH INIT overwrites any backup already in that file,
            ' so a second deletion on the same day by the same user replaces the earlier backup.
            ClassFunction.TablodaInsertDeleteUpdate("BACKUP DATABASE ARAS TO disk='C:\" & Replace(KULLANICI, "'", "''") & Now.Date & "' with init")
            If Err.Number <> 0 Then MsgBox(Err.Description, vbCritical, "ARAS") : Exit Sub

            Dim Soru2 As Integer
            Soru2 = MsgBox(Trim(sirketkodu) & " Şirketine Ait Tüm Tablolar Silinecektir. Emin Misiniz?", vbQuestion + vbYesNo, "ARAS")
            If Soru2 = vbYes Then

                ' Doubling ] lets the code sit inside a bracketed identifier; for example a code
                ' "AB]C" becomes [AB]]C].
                Dim sema As String = Replace(Trim(sirketkodu), "]", "]]")

                ' Each drop targets one fixed table name in the company's schema. A table that is
                ' absent only sets Err, and the next drop still runs.
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[CariHesapIslemleri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[CariHesapKartlari]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[KOD]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[Kullanicilar]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[StokKartlari]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[StokIslemleri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[FaturaBilgileri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[SiparisIslemleri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[AlinanCekler]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[VerilenCekler]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[AlinanSenetler]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[VerilenSenetler]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TeklifIslemleri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[OdemePlani]")
                'TAAHHÜT TAKİBİ 
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahutIsTakibi]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahutTeklif]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahutAciklama]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahutPrimTakibi]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[BoruCapHesap]")
                'MUHASEBE
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[MuhasebeHesapKartlari]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[MuhasebeMasrafMerkeziKartlari]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[MuhasebeIslemleri]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[MuhasebeGrupKartlari]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[UretimRecetesi]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[MuhasebeEntegrasyonTablosu]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TeklifAciklama]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[ENFDONEM]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[ENFSERMAYE]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[ENFDETAY]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[KARMAKOLI]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[KarmaKoli2]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[SilinenKayitlar]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[SonEvrakNolar]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutMDetay]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutMaliyet]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutTeklifMaliyet]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[AciklamaTanimlar]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutProjeTakibi]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutUstaBilgileri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutTeklifUstaBilgileri]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[TaahhutKesifOzeti]")

                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[EYLEMVEGOREVLER]")
                ClassFunction.TablodaInsertDeleteUpdate("drop table [" & sema & "].[CRMKOD]")

                ' A failed drop leaves Err set. Without clearing it, the check after
                ' sp_revokedbaccess would report that stale drop error and stop before the login
                ' and row are removed.
                Err.Clear()
                ' The database user is removed before the server login that has the same name as
                ' the company code. Quotes are doubled so the code stays one string literal.
                ClassFunction.TablodaInsertDeleteUpdate("exec sp_revokedbaccess '" & Replace(Trim(sirketkodu), "'", "''") & "'")
                If Err.Number <> 0 Then MsgBox(Err.Description, vbCritical, "ARAS") : Exit Sub
                ClassFunction.TablodaInsertDeleteUpdate("exec sp_droplogin '" & Replace(Trim(sirketkodu), "'", "''") & "'")
                If Err.Number <> 0 Then MsgBox(Err.Description, vbCritical, "ARAS") : Exit Sub

                ' The Sirketler row is removed last, after the tables and login, so the
                ' company stays in the list when an earlier step fails.
                ClassFunction.TablodaInsertDeleteUpdate("delete from dbo.Sirketler where SirketKod='" & Replace(Trim(sirketkodu), "'", "''") & "'")
                If Err.Number <> 0 Then MsgBox(Err.Description, vbCritical, "ARAS") : Exit Sub
                ' Reaching this line means the backup, the revoke, the login drop and the row
                ' delete each left Err at zero. Listele then reloads the grid so the deleted
                ' company disappears.
                MsgBox("Şirket Bilgileri Başarı İle Silinmiştir..!", vbCritical, "ARAS")
                Listele()
            End If
        End If
    End Sub

    Private Sub AddToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripButton.Click
        ' The dialog is modal, so this handler waits until it closes. The Activated reload that
        ' follows shows whatever was added.
        SIRKETEKLEMEPENCERESI.ShowDialog()
    End Sub

End Class
