' A Windows form that carries account balances from one company's schema over to another's as
' opening entries. On load, both company combos are filled from the Sirketler table. Button1_Click
' reads every account in the source schema (Combo3) whose Borç total minus Alacak total is
' non-zero, optionally filtered by Combo1's PesinVadeli value. It then inserts one "D"-series
' Devir row per account into the target schema (Combo2). The date comes from MaskEdBox1, and when
' CheckBox1 is set the due date comes from a per-account average looked up in
' ARASEKSTREORTALAMAVADE.
Imports System.Data.SqlClient

Public Class CHIDEVIR

    ''' <summary>
    ''' Both combos get identical "code - name" entries, so Button1_Click can later take the leading
    ''' characters of either selection as a schema name.
    ''' </summary>
    Private Sub CHIDEVIR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Baglanti As SqlConnection = New SqlConnection(CONNECTION)
        If Baglanti.State = ConnectionState.Closed Then Baglanti.Open()
        Dim Komut As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", Baglanti)
        Dim oku As SqlDataReader = Komut.ExecuteReader
        Do While oku.Read = True

            Combo3.Items.Add(oku.Item("SirketKod").ToString & " - " & oku.Item("SirketAdi").ToString)
            Combo2.Items.Add(oku.Item("SirketKod").ToString & " - " & oku.Item("SirketAdi").ToString)

        Loop
        Baglanti.Close()
        Baglanti.Dispose()
        ' "Tümü" is the sentinel Button1_Click checks to choose the unfiltered balance query and
        ' to skip adding the @PesinVadeli parameter.
        Combo1.Text = "Tümü"


    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' When the average-due-date option is ticked, the user must confirm first; answering No
        ' leaves without touching either database.
        If CheckBox1.Checked = True Then
            If MsgBox("Ortalama Vade Hesaplanabilmesi İçin Öncelikle Aras Kullanıcısıyla Tüm Firmalara Ortalama Vadeli Ekstre Raporunu Çalıştırmanız Gerekir.Devam Etmek İstiyormusunuz!", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Stok Kontrolü") = MsgBoxResult.No Then Exit Sub
        End If

        If Me.Combo3.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        If Me.Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If

        ' The full combo texts are compared, so choosing the same entry in both combos is rejected
        ' before any connection opens.
        If Trim(Me.Combo3.Text) = Trim(Me.Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If
        ' The first three characters of each selection become the bracketed schema names; for an
        ' entry "ABC - Name" this gives "ABC".
        Dim SirketKodu As String = Microsoft.VisualBasic.Left(Me.Combo3.Text, 3)
        Dim SirketKodu2 As String = Microsoft.VisualBasic.Left(Me.Combo2.Text, 3)


        Dim Icerik As String = ""
        ' Both queries compute Bakiye per account as the sum of Borç amounts minus the sum of
        ' Alacak amounts. The WHERE repeats that expression with <>0, so zero-balance accounts
        ' never reach the loop. This branch adds the PesinVadeli filter to all four subqueries.
        If Combo1.Text <> "Tümü" Then
            Icerik = "SELECT HesapKodu, HesapAdi,(SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Borç' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu AND [" & SirketKodu & "].[CariHesapIslemleri].PesinVadeli =@PesinVadeli) - (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Alacak' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu AND [" & SirketKodu & "].[CariHesapIslemleri].PesinVadeli =@PesinVadeli) AS Bakiye " & " FROM [" & SirketKodu & "].[CariHesapKartlari] D  " & " WHERE (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Borç' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu AND [" & SirketKodu & "].[CariHesapIslemleri].PesinVadeli =@PesinVadeli) - (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Alacak' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu AND [" & SirketKodu & "].[CariHesapIslemleri].PesinVadeli =@PesinVadeli)<>0 " & " GROUP BY  HesapKodu, HesapAdi,HesapKodu, HesapAdi"
        Else
            Icerik = "SELECT HesapKodu, HesapAdi,(SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Borç' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu) - (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Alacak' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu) AS Bakiye " & " FROM [" & SirketKodu & "].[CariHesapKartlari] D " & " WHERE (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Borç' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu) - (SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[CariHesapIslemleri] WHERE [" & SirketKodu & "].[CariHesapIslemleri].IslemTuru = 'Alacak' AND [" & SirketKodu & "].[CariHesapIslemleri].HesapKodu = D.HesapKodu)<>0 " & " GROUP BY  HesapKodu, HesapAdi,HesapKodu, HesapAdi"
        End If
        Dim Baglanti As SqlConnection = New SqlConnection(CONNECTION)
        If Baglanti.State = ConnectionState.Closed Then Baglanti.Open()

        ' A second connection is needed because Baglanti stays busy with the open reader for the
        ' whole loop, and SqlClient will not run the inserts on a connection that already has an
        ' open reader.
        Dim Baglanti2 As SqlConnection = New SqlConnection(CONNECTION)
        If Baglanti2.State = ConnectionState.Closed Then Baglanti2.Open()

        Dim Komut As New SqlCommand(Icerik, Baglanti)
        ' The parameter is added only here, matching the fact that just the filtered query text
        ' references @PesinVadeli.
        If Combo1.Text <> "Tümü" Then Komut.Parameters.AddWithValue("@PesinVadeli", Combo1.Text)
        Komut.CommandTimeout = 1000000
        Dim Oku As SqlDataReader = Komut.ExecuteReader

        While Oku.Read = True

            ' Because zero balances are filtered out, the Else branch handles only negative
            ' balances. For example, Borç 500 and Alacak 800 give -300, which becomes an Alacak
            ' row with an Alacak Fişi type and Tutar 300.
            Dim Bakiye As Double = Oku.Item("Bakiye").ToString
            Dim IslemTuru As String = ""
            Dim KaynakEvrakTipi As String = ""
            If Bakiye > 0 Then
                IslemTuru = "Borç"
                KaynakEvrakTipi = "Borç Fişi"
            Else
                IslemTuru = "Alacak"
                KaynakEvrakTipi = "Alacak Fişi"
            End If

            ' The next number is taken from the target schema's highest IDNo within Seri 'D' and
            ' the same KaynakEvrakTipi, so Borç and Alacak documents are numbered independently.
            Dim IdNo As String = ClassFunction.Tablodanbak("SELECT ISNULL(MAX(IDNo), 0) AS SonEvrakNo FROM [" & SirketKodu2 & "].[CariHesapIslemleri] WHERE (Seri = 'D') AND (KaynakEvrakTipi = '" & KaynakEvrakTipi & "')")

            ' The string is converted to a number, incremented and stored back as text; "41"
            ' becomes "42".
            IdNo = IdNo + 1

            ' The number is left-padded to six characters. "42" has length 2, so Case 1 applies
            ' and gives "000042", and the EvrakNo written later is "D000042". A value longer than
            ' six characters matches no case and is kept unchanged.
            Select Case Len(Trim(IdNo)) - 1
                Case 0
                    IdNo = "00000" + IdNo
                Case 1
                    IdNo = "0000" + IdNo
                Case 2
                    IdNo = "000" + IdNo
                Case 3
                    IdNo = "00" + IdNo
                Case 4
                    IdNo = "0" + IdNo
                Case 5
                    IdNo = Trim(IdNo)
            End Select

            ' MaskEdBox1's date is the default due date, used when the option is off or when the
            ' lookup below fails.
            Dim OrtVade As Date = MaskEdBox1.Text

            ' Any exception inside this block, such as a lookup or conversion failure, is
            ' swallowed, so OrtVade keeps the MaskEdBox1 default and the insert still runs.
            Try

                If CheckBox1.Checked = True Then

                    ' The account code is trimmed and single quotes are doubled before it is
                    ' placed into the literal. The stored value is read as an OLE Automation date
                    ' number and converted with FromOADate.
                    Dim Vade As String = ClassFunction.Tablodanbak("SELECT OrtalamaVade FROM ARASEKSTREORTALAMAVADE WHERE (HesapKodu = '" & Replace(Trim(Oku.Item("HesapKodu").ToString), "'", "''") & "')")
                    If Vade <> Nothing Then
                        OrtVade = Date.FromOADate(Vade)
                    Else
                        OrtVade = CDate(MaskEdBox1.Text)
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Each insert runs on Baglanti2 against the target schema while the source reader
            ' keeps streaming. Each account produces exactly one row, with all currency, tax and
            ' discount columns fixed at zero or blank.
            Dim Kom As New SqlCommand("INSERT INTO [" & SirketKodu2 & "].[CariHesapIslemleri]([EvrakNo], [Seri], [IdNo], [Tarih], [OpsiyonGunu], [VadeTarihi], [IslemTuru], [IslemTipi], [KaynakEvrakTipi], [HesapKodu], [HesapAdi], [DovizTL], [Tutar], [DovizCinsi], [DovizKuru], [DovizTutar], [KDVTutar], [OTVTutar], [IskontoTutar], [PesinVadeli], [KarsiHesapKodu], [KarsiHesapAdi],  [Kod1], [Kod2], [Kod3], [Kod4], [Kod5], [Aciklama], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDHesapKodu]) " & " VALUES(@EvrakNo, @Seri, @IdNo, @Tarih, @OpsiyonGunu, @VadeTarihi, @IslemTuru, @IslemTipi, @KaynakEvrakTipi, @HesapKodu, @HesapAdi, @DovizTL, @Tutar, @DovizCinsi, @DovizKuru, @DovizTutar, @KDVTutar, @OTVTutar, @IskontoTutar, @PesinVadeli, @KarsiHesapKodu, @KarsiHesapAdi,  @Kod1, @Kod2, @Kod3, @Kod4, @Kod5, @Aciklama, @Kaydeden, @KayitTarihi, @Degistiren, @DegisiklikTarihi, @IDHesapKodu)", Baglanti2)
            Kom.Parameters.AddWithValue("@HesapKodu", Trim(Oku.Item("HesapKodu").ToString))
            Kom.Parameters.AddWithValue("@HesapAdi", Trim(Oku.Item("HesapAdi").ToString))
            Kom.Parameters.AddWithValue("@KarsiHesapKodu", "")
            Kom.Parameters.AddWithValue("@KarsiHesapAdi", "")
            Kom.Parameters.AddWithValue("@OpsiyonGunu", 0)
            ' With no filter chosen, the carried-over rows are recorded as "Peşin".
            If Combo1.Text <> "Tümü" Then
                Kom.Parameters.AddWithValue("@PesinVadeli", Combo1.Text)
            Else
                Kom.Parameters.AddWithValue("@PesinVadeli", "Peşin")
            End If

            Kom.Parameters.AddWithValue("@Aciklama", "Devir İşlemi")
            ' The transaction date is always the typed date, while VadeTarihi may differ when the
            ' average due date applies.
            Kom.Parameters.AddWithValue("@Tarih", CDate(MaskEdBox1.Text))
            Kom.Parameters.AddWithValue("@VadeTarihi", OrtVade)
            Kom.Parameters.AddWithValue("@EvrakNo", "D" & IdNo)
            Kom.Parameters.AddWithValue("@Seri", "D")
            Kom.Parameters.AddWithValue("@IdNo", IdNo)
            Kom.Parameters.AddWithValue("@IslemTipi", "Devir")
            Kom.Parameters.AddWithValue("@IslemTuru", IslemTuru)
            ' Tutar is stored as a positive amount, and the sign is carried only by IslemTuru.
            Kom.Parameters.AddWithValue("@Tutar", System.Math.Abs(Bakiye))
            Kom.Parameters.AddWithValue("@DovizTL", "TL")
            Kom.Parameters.AddWithValue("@DovizCinsi", " ")
            Kom.Parameters.AddWithValue("@DovizKuru", 0)
            Kom.Parameters.AddWithValue("@DovizTutar", 0)
            Kom.Parameters.AddWithValue("@KaynakEvrakTipi", KaynakEvrakTipi)
            Kom.Parameters.AddWithValue("@KDVTutar", 0)
            Kom.Parameters.AddWithValue("@OTVTutar", 0)
            Kom.Parameters.AddWithValue("@IskontoTutar", 0)
            Kom.Parameters.AddWithValue("@Kod1", " ")
            Kom.Parameters.AddWithValue("@Kod2", " ")
            Kom.Parameters.AddWithValue("@Kod3", " ")
            Kom.Parameters.AddWithValue("@Kod4", " ")
            Kom.Parameters.AddWithValue("@Kod5", " ")

            Kom.Parameters.AddWithValue("@Kaydeden", KULLANICI)
            ' Converting Now through a string drops sub-second precision from the timestamps.
            Kom.Parameters.AddWithValue("@KayitTarihi", CDate(Now.ToString))
            Kom.Parameters.AddWithValue("@Degistiren", KULLANICI)
            Kom.Parameters.AddWithValue("@DegisiklikTarihi", CDate(Now.ToString))
            Kom.Parameters.AddWithValue("@IDHesapKodu", Trim(Oku.Item("HesapKodu").ToString))

            Kom.ExecuteNonQuery()
            Kom.Parameters.Clear()

        End While

        Komut.Dispose()

        ' The reader is closed before its connection so that Baglanti can be closed and disposed
        ' cleanly.
        Oku.Close()

        Baglanti.Close()
        Baglanti.Dispose()

        Baglanti2.Close()
        Baglanti2.Dispose()

        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        ' The form closes once all rows are written, so each carry-over needs a fresh form
        ' instance.
        Me.Close()

    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
