' Carries each account's balance from one company's ledger into another company's ledger as
' opening entries. On load, the source list (Combo3) and target list (Combo2) are filled with the
' same "code - name" entries. On click, the first three characters of each selection are used as
' the SQL schema name. A query over the source schema nets debits against credits per account, and
' each nonzero balance is inserted into the target schema's MuhasebeIslemleri under one voucher
' dated from MaskEdBox1.
Imports System.Data
Imports System.Data.SqlClient
Public Class MHIDEVIR

  
    Private Sub MHIDEVIR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CN_kopya As New SqlConnection(CONNECTION)
        If CN_kopya.State = ConnectionState.Closed Then
            CN_kopya.Open()
        End If
        ' Both lists receive identical "code - name" text, so Button1 can take the code from the
        ' first three characters and can spot an identical choice by comparing texts.
        Dim Commandsorgu As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CN_kopya)
        Dim Oku As SqlDataReader = Commandsorgu.ExecuteReader
        While Oku.Read
            Me.Combo3.Items.Add(Oku("SirketKod").ToString & " - " & Oku("SirketAdi").ToString)
            Me.Combo2.Items.Add(Oku("SirketKod").ToString & " - " & Oku("SirketAdi").ToString)
        End While
        CN_kopya.Close()
        CN_kopya.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo3.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        If Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        ' Both lists hold the same entries, so equal trimmed texts mean the same company was
        ' picked as both source and target.
        If Trim(Combo3.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If
        ' Doubling "]" keeps the code inside the bracketed identifier it is spliced into. For
        ' example, "A]B - X" gives "A]]B", which yields [A]]B].
        Dim SirketKodu = Strings.Left(Me.Combo3.Text, 3).Replace("]", "]]")
        Dim SirketKodu2 = Strings.Left(Me.Combo2.Text, 3).Replace("]", "]]")
        Dim strSQL1 As String = ""
        ' For every account card D, Bakiye is the sum of Borç amounts minus the sum of Alacak
        ' amounts, and ISNULL turns an account with no movements into 0. The WHERE clause repeats
        ' the same expression to drop zero balances. Example: Borç 1000 and Alacak 400 give Bakiye
        ' 600, so the account is kept.
        strSQL1 = "SELECT HesapKodu, HesapAdi,(" & _
           "SELECT isnull(SUM(Tutar), 0) " & _
           "From [" & SirketKodu & "].[MuhasebeIslemleri] " & _
           "WHERE [" & SirketKodu & "].[MuhasebeIslemleri].IslemTuru = 'Borç' " & _
           "AND [" & SirketKodu & "].[MuhasebeIslemleri].HesapKodu = D.HesapKodu" & _
      ") - (" & _
           "SELECT isnull(SUM(Tutar), 0) " & _
           "From [" & SirketKodu & "].[MuhasebeIslemleri] " & _
           "WHERE [" & SirketKodu & "].[MuhasebeIslemleri].IslemTuru = 'Alacak' " & _
           "AND [" & SirketKodu & "].[MuhasebeIslemleri].HesapKodu = D.HesapKodu" & _
      ") AS Bakiye " & _
      " FROM [" & SirketKodu & "].[MuhasebeHesapKartlari] D " & _
      " WHERE (" & _
           "SELECT isnull(SUM(Tutar), 0)  From [" & SirketKodu & "].[MuhasebeIslemleri] " & _
           "WHERE [" & SirketKodu & "].[MuhasebeIslemleri].IslemTuru = 'Borç' " & _
           "AND [" & SirketKodu & "].[MuhasebeIslemleri].HesapKodu = D.HesapKodu" & _
      ") - (" & _
           "SELECT isnull(SUM(Tutar), 0) From [" & SirketKodu & "].[MuhasebeIslemleri] " & _
           "WHERE [" & SirketKodu & "].[MuhasebeIslemleri].IslemTuru = 'Alacak' " & _
           "AND [" & SirketKodu & "].[MuhasebeIslemleri].HesapKodu = D.HesapKodu" & _
      ")<>0 " & _
      " GROUP BY  HesapKodu, HesapAdi,HesapKodu, HesapAdi"
        ' CN2 stays busy with the open reader for the whole loop, so the inserts run on the
        ' separate CNyedek connection. Without multiple active result sets, a connection cannot
        ' run another command while a reader is open on it.
        Dim CN2 As New SqlConnection(CONNECTION)
        If CN2.State = ConnectionState.Closed Then
            CN2.Open()
        End If

        Dim CNyedek As New SqlConnection(CONNECTION)
        If CNyedek.State = ConnectionState.Closed Then
            CNyedek.Open()
        End If
        Dim comando As New SqlCommand(strSQL1, CN2)
        ' CommandTimeout is in seconds, so this large value lets the nested-sum query run for a
        ' long time before timing out.
        comando.CommandTimeout = 1000000
        Dim drRapor As SqlDataReader = comando.ExecuteReader
        ' The next voucher number is the target's current maximum plus one, and an empty target
        ' table gives 0 + 1 = 1. Neither fisNo nor maddeNo changes inside the loop, so every
        ' inserted row shares the same voucher and item numbers.
        Dim fisNo As Double = ClassFunction.Tablodanbak("SELECT ISNULL(MAX(FisNo), 0) AS SonFisNo FROM [" & SirketKodu2 & "].[MuhasebeIslemleri]")
        fisNo = fisNo + 1
        Dim maddeNo As Double = ClassFunction.Tablodanbak("SELECT ISNULL(MAX(MaddeNo), 0) AS SonMaddeNo FROM [" & SirketKodu2 & "].[MuhasebeIslemleri]")
        maddeNo = maddeNo + 1
        Dim Bakiye, borctutar, alacaktutar As Double
        Dim IslemTuru As String
        While drRapor.Read()
            Bakiye = drRapor("Bakiye").ToString
            borctutar = 0
            alacaktutar = 0
            IslemTuru = ""
            ' A zero balance never reaches this point because the query filters it out. Example:
            ' Bakiye -250 gives IslemTuru "Alacak", alacaktutar 250 and borctutar 0.
            If Bakiye > 0 Then
                IslemTuru = "Borç"
                borctutar = Math.Abs(Bakiye)
            Else
                IslemTuru = "Alacak"
                alacaktutar = Math.Abs(Bakiye)
            End If
            ' Tutar is stored unsigned. The direction is carried by IslemTuru and by which of
            ' BorcTutar or AlacakTutar is nonzero.
            Bakiye = Math.Abs(Bakiye)
            Dim cmd As New SqlCommand("INSERT INTO [" & SirketKodu2 & "].[MuhasebeIslemleri]([HesapKodu], [HesapAdi], [Tarih], [FisNo], [MaddeNo], [VadeTarihi], [Aciklama], [IslemTuru], [FisTipi], [MasrafMerkeziKodu], [MasrafMerkeziAdi], [FisKodu], [Kod1], [Kod2], [Kod3], [EvrakTipi], [EvrakNo], [EvrakTarihi], [EvrakHesapKodu], [EvrakHesapAdi], [Miktar], [Tutar], [BorcTutar], [AlacakTutar], [DovizTL], [DovizCinsi], [DovizKuru], [DovizTutar], [DovizBorcTutar], [DovizAlacakTutar], [Ay], [Kaydeden], [KayitTarihi], [Degistiren], [DegisiklikTarihi], [IDHesapKodu]) " & _
                             " VALUES(@HesapKodu, @HesapAdi, @Tarih, @FisNo, @MaddeNo, @VadeTarihi, @Aciklama, @IslemTuru, @FisTipi, @MasrafMerkeziKodu, @MasrafMerkeziAdi, @FisKodu, @Kod1, @Kod2, @Kod3, @EvrakTipi, @EvrakNo, @EvrakTarihi, @EvrakHesapKodu, @EvrakHesapAdi, @Miktar, @Tutar, @BorcTutar, @AlacakTutar, @DovizTL, @DovizCinsi, @DovizKuru, @DovizTutar, @DovizBorcTutar, @DovizAlacakTutar, @Ay, @Kaydeden, @KayitTarihi, @Degistiren, @DegisiklikTarihi, @IDHesapKodu)", CNyedek)
            cmd.Parameters.AddWithValue("@HesapKodu", Trim(drRapor("HesapKodu").ToString))
            cmd.Parameters.AddWithValue("@HesapAdi", Trim(drRapor("HesapAdi").ToString))


            cmd.Parameters.AddWithValue("@FisNo", fisNo)
            cmd.Parameters.AddWithValue("@MaddeNo", maddeNo)

            cmd.Parameters.AddWithValue("@MasrafMerkeziKodu", " ")
            cmd.Parameters.AddWithValue("@MasrafMerkeziAdi", " ")
            cmd.Parameters.AddWithValue("@FisKodu", " ")
            cmd.Parameters.AddWithValue("@EvrakTipi", " ")
            cmd.Parameters.AddWithValue("@EvrakNo", " ")
            cmd.Parameters.AddWithValue("@EvrakTarihi", " ")
            cmd.Parameters.AddWithValue("@EvrakHesapKodu", " ")
            cmd.Parameters.AddWithValue("@EvrakHesapAdi", " ")
            cmd.Parameters.AddWithValue("@Tutar", Bakiye)
            cmd.Parameters.AddWithValue("@Miktar", 0)
            cmd.Parameters.AddWithValue("@BorcTutar", borctutar)
            cmd.Parameters.AddWithValue("@AlacakTutar", alacaktutar)
            cmd.Parameters.AddWithValue("@DovizBorcTutar", 0)
            cmd.Parameters.AddWithValue("@DovizAlacakTutar", 0)
            cmd.Parameters.AddWithValue("@Aciklama", "Devir İşlemi")
            ' If MaskEdBox1 text cannot be converted to a date, CDate throws during the first row,
            ' before any insert has run.
            cmd.Parameters.AddWithValue("@Tarih", CDate(Me.MaskEdBox1.Text))

            cmd.Parameters.AddWithValue("@VadeTarihi", CDate(Me.MaskEdBox1.Text))
            cmd.Parameters.AddWithValue("@FisTipi", "Açılış")
            cmd.Parameters.AddWithValue("@IslemTuru", IslemTuru)

            cmd.Parameters.AddWithValue("@DovizTL", "TL")
            cmd.Parameters.AddWithValue("@DovizCinsi", " ")
            cmd.Parameters.AddWithValue("@DovizKuru", 0)
            cmd.Parameters.AddWithValue("@DovizTutar", 0)


            cmd.Parameters.AddWithValue("@Kod1", " ")
            cmd.Parameters.AddWithValue("@Kod2", " ")


            cmd.Parameters.AddWithValue("@Kod3", "0")
            ' The month is read from the control's Value rather than from its text.
            cmd.Parameters.AddWithValue("@Ay", Me.MaskEdBox1.Value.Month)
            cmd.Parameters.AddWithValue("@Kaydeden", KULLANICI)
            ' Converting Now to text and back with the default format drops fractional seconds
            ' from the stored timestamp.
            cmd.Parameters.AddWithValue("@KayitTarihi", CDate(Now.ToString))
            cmd.Parameters.AddWithValue("@Degistiren", KULLANICI)
            cmd.Parameters.AddWithValue("@DegisiklikTarihi", CDate(Now.ToString))
            cmd.Parameters.AddWithValue("@IDHesapKodu", Trim(drRapor("HesapKodu").ToString))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End While
        ' The reader is closed before the connections are closed and disposed.
        comando.Dispose()
        drRapor.Close()

        CN2.Close()
        CN2.Dispose()
        CNyedek.Close()
        CNyedek.Dispose()


        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        ' The form closes after a successful run, so a second transfer needs the form to be opened
        ' again.
        Me.Close()


    End Sub
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
