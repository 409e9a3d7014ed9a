' Renumbers the FisNo values of one company's MuhasebeIslemleri rows in a date range, optionally
' only rows of one FisTipi. The load handler fills Combo1 from the Sirketler table. Button1 reads
' the matching rows in date order and gives them consecutive numbers starting from Text5. Each
' number is written back with an UPDATE on a second connection while the reader stays open on the
' first.
Imports System.Data.SqlClient

Public Class MUHFISNODUZENLEME

    Private Sub MUHFISNODUZENLEME_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim BAGLANTI As New SqlConnection(CONNECTION)
        If BAGLANTI.State = ConnectionState.Closed Then BAGLANTI.Open()

        Combo3.Text = "Her Fişe Yeni Fiş Numarası"

  
        Dim CMD As SqlCommand
        ' Entries are built as "SirketKod - SirketAdi", and Button1_Click relies on this, taking
        ' the code from the first three characters.
        CMD = New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", BAGLANTI)
        Dim Oku As SqlDataReader
        Oku = CMD.ExecuteReader
        While Oku.Read
            Combo1.Items.Add(Oku.Item("SirketKod").ToString & " - " & Oku.Item("SirketAdi").ToString)
        End While
        BAGLANTI.Close()
        BAGLANTI.Dispose()
        Combo1.Text = "Tümü"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Combo3.Text = "" Then MsgBox("Lütfen Yöntem Seçiniz!", MsgBoxStyle.Critical, "Yöntem Kontrolü") : Exit Sub
        If Combo1.Text = "" Then MsgBox("Lütfen Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü") : Exit Sub
        If Text5.Text = "" Then Text5.Text = "1"

        Dim eskifis As Double
        Dim filtre As String = ""
        If Not Trim(Combo2.Text) = "" Then
            filtre = " and FisTipi = @FisTipi"
        Else
            filtre = ""
        End If

        Dim company1 As Object
        ' Uses the first three characters as the schema name, so "001 - Name" gives "001". Any "]"
        ' is doubled so the bracketed identifier in the query cannot be closed early.
        company1 = Replace(Microsoft.VisualBasic.Left(Combo1.Text, 3), "]", "]]")
        ' The masked text is converted implicitly to Date, so text that is not a valid date throws
        ' here, before any connection is opened.
        Dim TARIH1 As Date = MaskEdBox1.Text
        Dim TARIH2 As Date = MaskEdBox2.Text

        Dim sorgum As String
        sorgum = ""


        sorgum = "select * from [" & company1 & "].[MuhasebeIslemleri] where Tarih>=@Tarih1 and Tarih<=@Tarih2 " & filtre & " ORDER BY Tarih, Kod3,FisNo, Row_ID"

        Dim BAGLANTI As New SqlConnection(CONNECTION)
        If BAGLANTI.State = ConnectionState.Closed Then BAGLANTI.Open()
        ' A second connection is needed because the reader keeps the first one busy, and an UPDATE
        ' cannot run on it until the reader is closed.
        Dim BAGLANTI1 As New SqlConnection(CONNECTION)
        If BAGLANTI1.State = ConnectionState.Closed Then BAGLANTI1.Open()

        Dim CMD As New SqlCommand(sorgum, BAGLANTI)
        CMD.Parameters.AddWithValue("@Tarih1", TARIHFORMATI(TARIH1))
        CMD.Parameters.AddWithValue("@Tarih2", TARIHFORMATI(TARIH2))
        If filtre <> "" Then CMD.Parameters.AddWithValue("@FisTipi", Combo2.Text)
        Dim Oku As SqlDataReader = CMD.ExecuteReader

        ' Text5 was defaulted to "1" above; any other text that is not numeric makes CDbl throw.
        Dim YeniFisno As Double = CDbl(Text5.Text)
        Dim DegerfistipKontrol As String = ""
        Dim kayit As Double = 0
        While Oku.Read
            ' The first row always keeps the starting number; it only sets the reference FisTipi
            ' and old FisNo.
            If kayit = 0 Then
                eskifis = CDbl(Trim(Oku.Item("FisNo").ToString))
                DegerfistipKontrol = Trim(Oku.Item("FisTipi").ToString)

                Dim SQL1 As New SqlCommand("UPDATE [" & company1 & "].[MuhasebeIslemleri] set FisNo=@FisNo where Row_ID=@Row_ID ", BAGLANTI1)
                SQL1.Parameters.AddWithValue("@FisNo", YeniFisno)
                SQL1.Parameters.AddWithValue("@Row_ID", Trim(Oku.Item("Row_ID").ToString))
                SQL1.ExecuteNonQuery()
                SQL1.Parameters.Clear()
                SQL1.Dispose()
            Else

                ' The number grows when the type or the original FisNo differs from the previous
                ' row. For example, starting at 1, the rows (A,5),(A,5),(A,7),(B,7) become
                ' 1,1,2,3.
                If (DegerfistipKontrol <> Trim(Oku.Item("FisTipi").ToString)) Then
                    YeniFisno = YeniFisno + 1
                Else
                    If Not (eskifis = CDbl(Trim(Oku.Item("FisNo").ToString))) Then
                        YeniFisno = YeniFisno + 1
                    End If
                End If

                ' The values stored for the next comparison are the original ones as read, not the
                ' newly written number.
                DegerfistipKontrol = Trim(Oku.Item("FisTipi").ToString)
                eskifis = CDbl(Trim(Oku.Item("FisNo").ToString))
                Dim SQL1 As New SqlCommand("UPDATE [" & company1 & "].[MuhasebeIslemleri] set FisNo=@FisNo where Row_ID=@Row_ID ", BAGLANTI1)
                SQL1.Parameters.AddWithValue("@FisNo", YeniFisno)
                SQL1.Parameters.AddWithValue("@Row_ID", Trim(Oku.Item("Row_ID").ToString))
                SQL1.ExecuteNonQuery()
                SQL1.Parameters.Clear()
                SQL1.Dispose()


            End If
            kayit = kayit + 1
        End While

        CMD.Dispose()

        Oku.Close()
        BAGLANTI.Close()
        BAGLANTI.Dispose()
        BAGLANTI1.Close()
        BAGLANTI1.Dispose()

        MsgBox("İşlem Tamamlanmıştır", vbInformation)
        Me.Close()


    End Sub

    Private Function TARIHFORMATI(ByVal Tarih As Date) As String
        ' Produces an unseparated year-month-day string, which SQL Server reads as a date whatever
        ' its language settings are.
        TARIHFORMATI = Format(Tarih, "yyyyMMdd")
    End Function

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
