' Carries stock balances from one company's schema into another's as opening-stock rows. On load,
' the company list fills two combo boxes. Button1 reads every item with a nonzero balance from the
' source schema, optionally for one warehouse. It then inserts one "Devir" row per item into the
' target schema. Positive balances share a single new entry-slip number and negative ones a single
' new exit-slip number. A second connection does the inserts because the first stays busy with the
' open reader.
Imports System.Data.SqlClient
Public Class STIDEVIR
    ''' <summary>
    ''' Fills both the source list (Combo3) and the target list (Combo2) with the same "code - name"
    ''' entries. Button1 later takes the first three characters of each entry as a schema name.
    ''' </summary>
    Private Sub STIDEVIR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim conn As New SqlConnection(CONNECTION)
        Dim cmd As SqlCommand
        Dim okuyucu As SqlDataReader
        If conn.State = ConnectionState.Closed Then
            conn.Open()
        End If
        ' Reads from the shared dbo schema, while every later query in this form reads or writes a
        ' per-company schema named by the code.
        cmd = New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", conn)
        okuyucu = cmd.ExecuteReader
        While okuyucu.Read
            Combo3.Items.Add(okuyucu("SirketKod").ToString + " - " + okuyucu("SirketAdi").ToString)
            Combo2.Items.Add(okuyucu("SirketKod").ToString + " - " + okuyucu("SirketAdi").ToString)
        End While
        conn.Close()
        conn.Dispose()

    End Sub

    ''' <summary>
    ''' Runs the whole transfer. It validates the selections, builds the balance query, and numbers
    ''' the new slips in the target schema. It then inserts one row per item while streaming the
    ''' reader. Rows are inserted one at a time with no enclosing transaction, so an exception
    ''' partway through leaves the rows already written in place.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Sorgu1 As String
        Dim cmd, cmd1 As SqlCommand
        Dim conn3 As SqlConnection
        Dim SirketKodu2, SirketKodu As Object
        Dim okuyucu As SqlDataReader
        Dim GirisNo, CikisNo As String
        Dim SevkMiktar As Double

        If Combo3.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If

        If Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        ' Compares the full trimmed texts, so picking the same entry in both lists is rejected
        ' before any database work.
        If Trim(Combo3.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        ' Only the first three characters become the schema name, so a code longer than three
        ' characters is cut short. Any "]" is doubled so the name stays inside the square brackets
        ' it is spliced into.
        SirketKodu = Microsoft.VisualBasic.Left(Combo3.Text, 3).Replace("]", "]]")
        SirketKodu2 = Microsoft.VisualBasic.Left(Combo2.Text, 3).Replace("]", "]]")

        Sorgu1 = ""

        ' A warehouse in Text3 restricts every balance and cost subquery to that Depo. An empty
        ' Text3 selects the second query, which has no Depo filter and sums all warehouses. It
        ' also leaves @Depo unused.
        If Text3.Text <> "" Then
            ' StokMiktari is the item's entry quantity minus its exit quantity, and only items
            ' where this differs from zero are returned. KalanTutar is net amount over quantity
            ' for priced entries that are not warehouse transfer slips. For example, 10 units with
            ' Tutar 100, discount 10 and no expense give 90/10 = 9. Items with no such entries get
            ' 0.
            Sorgu1 = "SELECT MalKodu,MalAdi,Birim, ((SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and Depo=@Depo)" & "-(SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Çıkış' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and Depo=@Depo)) as StokMiktari, " & " isnull((Select isnull(sum((Tutar-ToplamIskonto-MasrafTutar)),0)/Sum(Miktar) as Maliyet from [" & SirketKodu & "].[StokIslemleri] where IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and Depo=@Depo and KaynakEvrakTipi <> 'Depo Transfer Fişi' and Tutar>0),0) as KalanTutar " & " FROM [" & SirketKodu & "].[StokKartlari] D" & " WHERE ((SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and Depo=@Depo)" & "-(SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Çıkış' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and Depo=@Depo)) <>0 " & " GROUP BY MalKodu,MalAdi,Birim" & " order by MalKodu"
        Else
            Sorgu1 = "SELECT MalKodu,MalAdi,Birim, ((SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu)" & "-(SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Çıkış' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu)) as StokMiktari, " & " isnull((Select isnull(sum((Tutar-ToplamIskonto-MasrafTutar)),0)/Sum(Miktar) as Maliyet from [" & SirketKodu & "].[StokIslemleri] where IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu and KaynakEvrakTipi <> 'Depo Transfer Fişi' and Tutar>0),0) as KalanTutar " & " FROM [" & SirketKodu & "].[StokKartlari] D" & " WHERE ((SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Giriş' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu)" & "-(SELECT isnull(SUM(Miktar), 0) From [" & SirketKodu & "].[StokIslemleri] WHERE [" & SirketKodu & "].[StokIslemleri].IslemTuru='Çıkış' and [" & SirketKodu & "].[StokIslemleri].MalKodu = D.MalKodu)) <>0 " & " GROUP BY MalKodu,MalAdi,Birim" & "  order by MalKodu"
        End If

        ' Two connections are opened because conn2 holds an open data reader for the whole loop.
        ' The inserts therefore run on conn3.
        Dim conn2 As New SqlConnection(CONNECTION)

        If conn2.State = ConnectionState.Closed Then
            conn2.Open()
        End If
        conn3 = New SqlConnection(CONNECTION)
        If conn3.State = ConnectionState.Closed Then
            conn3.Open()
        End If

        cmd = New SqlCommand(Sorgu1, conn2)
        cmd.Parameters.AddWithValue("@Depo", Text3.Text)
        ' A very long timeout lets the repeated correlated subqueries run over large stock tables
        ' without the reader failing.
        cmd.CommandTimeout = 1000000
        okuyucu = cmd.ExecuteReader

        ' Numbering continues from the highest series D entry slip in the target schema, not the
        ' source. The result is computed once, so every positive-balance row in this run gets the
        ' same document number.
        GirisNo = ClassFunction.Tablodanbak("SELECT ISNULL(MAX(IDNo), 0) AS SonEvrakNo FROM [" & SirketKodu2 & "].[StokIslemleri] WHERE (Seri = 'D') AND (KaynakEvrakTipi = 'Stok Giriş Fişi')")
        ' GirisNo is a String, so adding 1 relies on VB converting it to a number and back. A
        ' stored maximum of 7 yields "8".
        GirisNo = GirisNo + 1
        ' Left-pads the number with zeros to six digits. For example, "8" has length 1, takes case
        ' 0 and becomes "000008". A number of seven or more digits matches no case and is kept as
        ' it is.
        Select Case Len(Trim(GirisNo)) - 1
            Case 0
                GirisNo = "00000" & GirisNo
            Case 1
                GirisNo = "0000" & GirisNo
            Case 2
                GirisNo = "000" & GirisNo
            Case 3
                GirisNo = "00" & GirisNo
            Case 4
                GirisNo = "0" & GirisNo
            Case 5
                GirisNo = Trim(GirisNo)
        End Select

        ' Exit slips are numbered from the highest series D exit slip, as entry slips are from the
        ' highest entry slip.
        CikisNo = ClassFunction.Tablodanbak("SELECT ISNULL(MAX(IDNo), 0) AS SonEvrakNo FROM [" & SirketKodu2 & "].[StokIslemleri] WHERE (Seri = 'D') AND (KaynakEvrakTipi = 'Stok Çıkış Fişi')")
        CikisNo = CikisNo + 1
        Select Case Len(Trim(CikisNo)) - 1
            Case 0
                CikisNo = "00000" & CikisNo
            Case 1
                CikisNo = "0000" & CikisNo
            Case 2
                CikisNo = "000" & CikisNo
            Case 3
                CikisNo = "00" & CikisNo
            Case 4
                CikisNo = "0" & CikisNo
            Case 5
                CikisNo = Trim(CikisNo)
        End Select

        ' Each reader row becomes exactly one inserted row. The parameters are rebuilt for each
        ' item and cleared after the insert.
        While okuyucu.Read
            SevkMiktar = 0
            Try
                ' Quantity-weighted average of SevkMiktar over priced entries in the source
                ' company's schema, rounded to a whole number. Entries (2 x 10) and (5 x 30) give 170/40 =
                ' 4.25, stored as 4. Any failure leaves 0.
                SevkMiktar = ClassFunction.Tablodanbak("Select isnull(sum(SevkMiktar*Miktar)/Sum(Miktar),0) as BirimValor from [" + SirketKodu + "].StokIslemleri where (IslemTuru='Giriş') and (Tutar>0) and MalKodu='" + Trim(okuyucu("MalKodu").ToString).Replace("'", "''") + "'")
                SevkMiktar = FormatNumber(SevkMiktar, 0)
            Catch ex As Exception

            End Try
            ' Every one of the listed columns gets a parameter below, so adding a column here
            ' needs a matching AddWithValue.
            cmd1 = New SqlCommand("INSERT INTO [" & SirketKodu2 & "].[StokIslemleri]([MalKodu], [MalAdi], [Barkod], [Aciklama], [Tarih], [SevkTarihi], [EvrakNo], [Seri], [IdNo], [IrsaliyeNo], [SiparisNo], [IslemTipi], [IslemTuru], [CHKKodu], [CHKAdi], [Birim], [Birim1], [BirimMiktar], [Miktar], [SevkMiktar], [BirimFiyat], [Fiyat], [BirimTutar], [Tutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizBirimFiyat], [DovizTutar], [Irsfat], [KaynakEvrakTipi], [KDVOran], [KDVTutar], [KDVDahilHaric], [OTVOran], [OTVTutar], [OranIskonto], [OranIskonto2], [OranIskonto3], [TutarIskonto], [ToplamIskonto], [MasrafTutar], [Depo], [SeriNo], [IDSiparis], [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDMalKodu]) " & " VALUES(@MalKodu, @MalAdi, @Barkod, @Aciklama, @Tarih, @SevkTarihi, @EvrakNo, @Seri, @IdNo, @IrsaliyeNo, @SiparisNo, @IslemTipi, @IslemTuru, @CHKKodu, @CHKAdi, @Birim, @Birim1, @BirimMiktar, @Miktar, @SevkMiktar, @BirimFiyat, @Fiyat, @BirimTutar, @Tutar, @DovizTL, @DovizCinsi, @DovizKuru, @DovizBirimFiyat, @DovizTutar, @Irsfat, @KaynakEvrakTipi, @KDVOran, @KDVTutar, @KDVDahilHaric, @OTVOran, @OTVTutar, @OranIskonto, @OranIskonto2, @OranIskonto3, @TutarIskonto, @ToplamIskonto, @MasrafTutar, @Depo, @SeriNo, @IDSiparis, @Kod1, @Kod2, @Kod3, @Kod4, @Kod5, @Kaydeden, @KayitTarihi, @Degistiren, @DegisiklikTarihi, @IDMalKodu)", conn3)

            cmd1.Parameters.AddWithValue("@MalKodu", Trim(okuyucu("MalKodu").ToString))
            cmd1.Parameters.AddWithValue("@MalAdi", Trim(okuyucu("MalAdi").ToString))
            cmd1.Parameters.AddWithValue("@Barkod", " ")
            cmd1.Parameters.AddWithValue("@Aciklama", "Devir İşlemi")
            ' The slip date and ship date both come from the masked date box. Text that CDate
            ' cannot parse throws on the first item, before anything is inserted.
            cmd1.Parameters.AddWithValue("@Tarih", CDate(MaskEdBox1.Text))
            cmd1.Parameters.AddWithValue("@SevkTarihi", CDate(MaskEdBox1.Text))
            ' A positive balance becomes an entry slip under GirisNo, a negative one an exit slip
            ' under CikisNo. A zero balance never reaches here because the query filters it out.
            If CDbl(okuyucu("StokMiktari").ToString) > 0 Then
                cmd1.Parameters.AddWithValue("@EvrakNo", "D" + GirisNo)
                cmd1.Parameters.AddWithValue("@Seri", "D")
                cmd1.Parameters.AddWithValue("@IdNo", GirisNo)
                cmd1.Parameters.AddWithValue("@IslemTuru", "Giriş")
                cmd1.Parameters.AddWithValue("@KaynakEvrakTipi", "Stok Giriş Fişi")
                cmd1.Parameters.AddWithValue("@BirimFiyat", CDbl(okuyucu("KalanTutar").ToString))
                cmd1.Parameters.AddWithValue("@Fiyat", CDbl(okuyucu("KalanTutar").ToString))
                ' The amount always uses the absolute quantity, so exit rows also get a positive
                ' amount. For example, a balance of -4 at cost 9 becomes an exit row with Miktar 4
                ' and Tutar 36.
                cmd1.Parameters.AddWithValue("@BirimTutar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)) * CDbl(okuyucu("KalanTutar").ToString))
                cmd1.Parameters.AddWithValue("@Tutar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)) * CDbl(okuyucu("KalanTutar").ToString))
            Else
                cmd1.Parameters.AddWithValue("@EvrakNo", "D" + CikisNo)
                cmd1.Parameters.AddWithValue("@Seri", "D")
                cmd1.Parameters.AddWithValue("@IdNo", CikisNo)
                cmd1.Parameters.AddWithValue("@IslemTuru", "Çıkış")
                cmd1.Parameters.AddWithValue("@KaynakEvrakTipi", "Stok Çıkış Fişi")
                cmd1.Parameters.AddWithValue("@BirimFiyat", CDbl(okuyucu("KalanTutar").ToString))
                cmd1.Parameters.AddWithValue("@Fiyat", CDbl(okuyucu("KalanTutar").ToString))
                cmd1.Parameters.AddWithValue("@BirimTutar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)) * CDbl(okuyucu("KalanTutar").ToString))
                cmd1.Parameters.AddWithValue("@Tutar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)) * CDbl(okuyucu("KalanTutar").ToString))
            End If
            cmd1.Parameters.AddWithValue("@IrsaliyeNo", " ")
            cmd1.Parameters.AddWithValue("@SiparisNo", " ")
            cmd1.Parameters.AddWithValue("@IslemTipi", "Devir")
            cmd1.Parameters.AddWithValue("@CHKKodu", " ")
            cmd1.Parameters.AddWithValue("@CHKAdi", " ")
            cmd1.Parameters.AddWithValue("@Birim", Trim(okuyucu("Birim").ToString))
            cmd1.Parameters.AddWithValue("@Birim1", Trim(okuyucu("Birim").ToString))
            ' Quantities are stored unsigned. The direction is carried only by IslemTuru and the
            ' slip type chosen above.
            cmd1.Parameters.AddWithValue("@BirimMiktar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)))
            cmd1.Parameters.AddWithValue("@Miktar", Math.Abs(CDbl(okuyucu("StokMiktari").ToString)))
            ' SevkMiktar is 0 when its lookup failed.
            cmd1.Parameters.AddWithValue("@SevkMiktar", SevkMiktar)
            cmd1.Parameters.AddWithValue("@OranIskonto3", 0)
            cmd1.Parameters.AddWithValue("@DovizTL", "TL")
            cmd1.Parameters.AddWithValue("@DovizCinsi", " ")
            cmd1.Parameters.AddWithValue("@DovizKuru", 0)
            cmd1.Parameters.AddWithValue("@DovizBirimFiyat", 0)
            cmd1.Parameters.AddWithValue("@DovizTutar", 0)
            cmd1.Parameters.AddWithValue("@Irsfat", "Fatura")
            cmd1.Parameters.AddWithValue("@KDVOran", 0)
            cmd1.Parameters.AddWithValue("@KDVTutar", 0)
            cmd1.Parameters.AddWithValue("@KDVDahilHaric", "Hariç")
            cmd1.Parameters.AddWithValue("@OtvOran", 0)
            cmd1.Parameters.AddWithValue("@OTVTutar", 0)
            cmd1.Parameters.AddWithValue("@OranIskonto", 0)
            cmd1.Parameters.AddWithValue("@TutarIskonto", 0)
            cmd1.Parameters.AddWithValue("@ToplamIskonto", 0)
            cmd1.Parameters.AddWithValue("@MasrafTutar", 0)
            cmd1.Parameters.AddWithValue("@OranIskonto2", 0)
            ' The warehouse written is the trimmed Text3 value, which is empty when no warehouse
            ' was given.
            cmd1.Parameters.AddWithValue("@Depo", Trim(Text3.Text))
            cmd1.Parameters.AddWithValue("@SeriNo", " ")
            cmd1.Parameters.AddWithValue("@IDSiparis", " ")
            cmd1.Parameters.AddWithValue("@Kod1", " ")
            cmd1.Parameters.AddWithValue("@Kod2", " ")
            cmd1.Parameters.AddWithValue("@Kod3", " ")
            cmd1.Parameters.AddWithValue("@Kod4", " ")
            cmd1.Parameters.AddWithValue("@Kod5", " ")
            cmd1.Parameters.AddWithValue("@Kaydeden", KULLANICI)
            ' Passing Now through ToString and CDate stores the time at the precision of the
            ' default string format, dropping fractions of a second.
            cmd1.Parameters.AddWithValue("@KayitTarihi", CDate(Now.ToString))
            cmd1.Parameters.AddWithValue("@Degistiren", KULLANICI)
            cmd1.Parameters.AddWithValue("@DegisiklikTarihi", CDate(Now.ToString))
            cmd1.Parameters.AddWithValue("@IDMalKodu", Trim(okuyucu("MalKodu").ToString))
            cmd1.ExecuteNonQuery()
            ' Clearing is required because cmd1 is recreated each pass, and the parameter names
            ' must not pile up across items.
            cmd1.Parameters.Clear()

        End While
        ' The reader is closed before conn2, and conn3 is closed only after the loop has written
        ' every row.
        cmd.Dispose()
        okuyucu.Close()
        conn2.Close()
        conn2.Dispose()
        conn3.Close()
        conn3.Dispose()
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)

        ' The form closes after the message, so each transfer needs the form to be reopened.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selection changes in the target list take no action here. The target is read from
    ''' Combo2.Text when Button1 runs.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
