' Copies cheques and promissory notes that are still open from one company's tables into
' another's, as a carry-over. On load, the form reads every company from dbo.Sirketler and lists
' each one as "code - name" in both combo boxes: Combo1 names the source and Combo2 the target. On
' click, the first three characters of each chosen entry are used as the SQL schema. For each
' ticked checkbox, one INSERT ... SELECT statement copies rows from a table in the source schema
' to the same table in the target schema.
Imports System.Data.SqlClient

Public Class CEKSENETDEVIR


    Private Sub CEKSENETDEVIR_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A new connection is built from the connection string in CONNECTION for each load, and it
        ' is closed and disposed once both lists are filled.
        Dim Connection1 As New SqlConnection(CONNECTION)
        Dim command As SqlCommand
        Dim myreader As SqlDataReader

        If Connection1.State = ConnectionState.Closed Then
            Connection1.Open()
        End If

        'Şirketler Tablosu ile firma bilgileri dolduruluyor.
        command = New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", Connection1)
        myreader = command.ExecuteReader

        While myreader.Read()

            ' Both lists get the same entries in the same order, so any company can be picked as
            ' source or target. The "code - name" text is later cut back to its first three
            ' characters to form the schema name.
            Combo1.Items.Add(myreader("SirketKod").ToString & " - " & myreader("SirketAdi").ToString)
            Combo2.Items.Add(myreader("SirketKod").ToString & " - " & myreader("SirketAdi").ToString)
        End While

        Connection1.Close()
        Connection1.Dispose()

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click


        ' The checks run in this order: missing source, missing target, then identical choices.
        ' Statements are built only when all three pass, and the equality test compares the whole
        ' trimmed text of both entries.
        If Combo1.Text = "" Then

            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
        Else

            If Check1.Checked = True Then
                ' The target schema comes from Combo2 and the source from Combo1, so "ABC - Firma"
                ' gives [ABC].AlinanCekler. Any ']' is doubled so the name stays inside its
                ' brackets. Columns are copied one to one except Kod2, which is set to 'Devir' in
                ' every copied row. Rows whose SonPozisyon is one of the three listed states are
                ' skipped.
                Dim Sql As String = "INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].AlinanCekler (EvrakNo, Seri, IdNo, Borclu, BorcluUnvan, AlimTarihi, CekiVeren, CekiVerenUnvan, Tutar, TahsilMasrafi, CekTipi, VadeTarihi, Sehir, Kod1, Kod2, Kod3, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, CekNo, TahsileCikilanBanka, TahsileCikilanBankaUnvan, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDCek, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi) select EvrakNo, Seri, IdNo, Borclu, BorcluUnvan, AlimTarihi, CekiVeren, CekiVerenUnvan, Tutar, TahsilMasrafi, CekTipi, VadeTarihi, Sehir, Kod1, 'Devir', Kod3, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, CekNo, TahsileCikilanBanka, TahsileCikilanBankaUnvan, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDCek, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].AlinanCekler where SonPozisyon<>'Tahsil Edildi' and SonPozisyon<>'İade Edildi' and SonPozisyon<>'Karşılıksız'"
                ' Each ticked table is sent as its own statement, in this order: received cheques,
                ' given cheques, received notes, given notes.
                ClassFunction.TablodaInsertDeleteUpdate(Sql)
            End If

            If Check2.Checked = True Then
                ' Given cheques follow the same pattern on VerilenCekler, which also carries Kod4
                ' and Kod5. Only rows with SonPozisyon 'Bankadan Ödeme' are excluded.
                Dim Sql As String = "INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].VerilenCekler (EvrakNo, Seri, IdNo, BankaCH, BankaCHUnvan, VerilisTarihi, VerildigiYer, VerildigiYerUnvan, Tutar, TahsilMasrafi, CekTipi, VadeTarihi, Sehir, Kod1, Kod2, Kod3, Kod4, Kod5, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, CekNo, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDCek, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi) select EvrakNo, Seri, IdNo, BankaCH, BankaCHUnvan, VerilisTarihi, VerildigiYer, VerildigiYerUnvan, Tutar, TahsilMasrafi, CekTipi, VadeTarihi, Sehir, Kod1, 'Devir', Kod3, Kod4, Kod5, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, CekNo, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDCek, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].VerilenCekler where SonPozisyon<>'Bankadan Ödeme'"
                ClassFunction.TablodaInsertDeleteUpdate(Sql)
            End If

            If Check3.Checked = True Then
                ' Received notes mirror the received-cheque copy, with SenetNo and IDSenet in
                ' place of the cheque columns and 'Protesto' among the excluded states.
                Dim Sql As String = "INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].AlinanSenetler (EvrakNo, Seri, IdNo, Borclu, BorcluUnvan, AlimTarihi, SenediVeren, SenediVerenUnvan, Tutar, TahsilMasrafi, SenetTipi, VadeTarihi, Sehir, Kod1, Kod2, Kod3, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, SenetNo, TahsileCikilanBanka, TahsileCikilanBankaUnvan, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDSenet, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi) select EvrakNo, Seri, IdNo, Borclu, BorcluUnvan, AlimTarihi, SenediVeren, SenediVerenUnvan, Tutar, TahsilMasrafi, SenetTipi, VadeTarihi, Sehir, Kod1, 'Devir', Kod3, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, SenetNo, TahsileCikilanBanka, TahsileCikilanBankaUnvan, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDSenet, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].AlinanSenetler where SonPozisyon<>'Tahsil Edildi' and SonPozisyon<>'İade Edildi' and SonPozisyon<>'Protesto'"
                ClassFunction.TablodaInsertDeleteUpdate(Sql)
            End If

            If Check4.Checked = True Then
                ' Given notes mirror the given-cheque copy, applied to VerilenSenetler.
                Dim Sql As String = "INSERT INTO [" & Replace(Microsoft.VisualBasic.Left(Combo2.Text, 3), "]", "]]") & "].VerilenSenetler (EvrakNo, Seri, IdNo, BankaCH, BankaCHUnvan, VerilisTarihi, VerildigiYer, VerildigiYerUnvan, Tutar, TahsilMasrafi, SenetTipi, VadeTarihi, Sehir, Kod1, Kod2, Kod3, Kod4, Kod5, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, SenetNo, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDSenet, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi) select EvrakNo, Seri, IdNo, BankaCH, BankaCHUnvan, VerilisTarihi, VerildigiYer, VerildigiYerUnvan, Tutar, TahsilMasrafi, SenetTipi, VadeTarihi, Sehir, Kod1, 'Devir', Kod3, Kod4, Kod5, DovizTL, DovizCinsi, DovizKuru, DovizTutar, Banka, Sube, BankaHesapNo, SenetNo, IslemTipi, Tarih, SonPozisyon, BordroNo, BordroSeri, BordroIdNo, Aciklama, IDSenet, HesapKodu, HesapAdi, Kaydeden, KayitTarihi, Degistiren, DegisiklikTarihi from [" & Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]") & "].VerilenSenetler where SonPozisyon<>'Bankadan Ödeme'"
                ClassFunction.TablodaInsertDeleteUpdate(Sql)
            End If


            ' This message appears after all four checkbox tests, whatever was ticked, including
            ' when nothing was.
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If

    End Sub



    ''' <summary>
    ''' The target schema is read from Combo2.Text only when Button1 is clicked, so changing the
    ''' selection here does nothing by itself.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
