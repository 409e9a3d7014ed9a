' Renumbers the MaddeNo column of one company's MuhasebeIslemleri table. Load fills the company
' list from Sirketler. The button then either copies FisNo into MaddeNo for every row, or reads
' the rows of a date range in a fixed order, optionally for one FisTipi, and writes a running
' number back row by row. The first three characters of the chosen company entry name the schema.
' Reading and updating use two separate connections because the open reader keeps the first one
' busy.
Imports System.Data.SqlClient
Public Class MUHMADDENODUZENLEME

    ''' <summary>
    ''' Each entry is added as "code - name", so Button1_Click can recover the code from the first
    ''' three characters of the selected text.
    ''' </summary>
    Private Sub MUHMADDENODUZENLEME_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim CONNECTION1 As New SqlConnection(CONNECTION)
        If CONNECTION1.State = ConnectionState.Closed Then CONNECTION1.Open()
        Combo3.Text = "Her Fişe Yeni Madde Numarası"

        Dim CMD As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CONNECTION1)
        Dim DR As SqlDataReader = CMD.ExecuteReader()
        While DR.Read()
            Combo1.Items.Add(DR("SirketKod").ToString & " - " & DR("SirketAdi").ToString)
        End While
        CONNECTION1.Close()
        CONNECTION1.Dispose()

        Combo1.Text = "Tümü"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim filtre As String, sorgum As String
        Dim BASTAR As Date, BITTAR As Date
        Dim CMD As SqlCommand
        Dim CONNECTION1, CONNECTION2 As SqlConnection
        Dim DR As SqlDataReader
        Dim eskimadde, kayit As Double
        Dim DegerfistipKontrol As String, YeniMaddeno As Double
        Dim SirketKodu As Object
        If Combo1.Text = "" Then
            MsgBox("Lütfen Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        If CheckBox1.Checked = False Then
            If Combo3.Text = "" Then
                MsgBox("Lütfen Yöntem Seçiniz!", MsgBoxStyle.Critical, "Yöntem Kontrolü")
                Exit Sub
            End If
            ' An empty start number falls back to 1, which is then used as the first MaddeNo
            ' handed out.
            If Text5.Text = "" Then Text5.Text = "1"
            filtre = ""
            If Trim(Combo2.Text) <> "" Then
                filtre = " and FisTipi = @FisTipi"
            Else
                filtre = ""
            End If
            ' Doubling any "]" keeps the code valid inside the bracketed schema name that the
            ' queries below are built around.
            SirketKodu = Replace(Strings.Left(Combo1.Text, 3), "]", "]]")
            BASTAR = MaskEdBox1.Text
            BITTAR = MaskEdBox2.Text

            sorgum = ""
            ' The ORDER BY fixes the sequence in which numbers are handed out, so rows that shared
            ' a MaddeNo under the same Tarih and Kod3 arrive next to each other and keep sharing a
            ' number.
            sorgum = "select * from [" & SirketKodu & "].[MuhasebeIslemleri] where Tarih>='" & TARIHFORMATI(BASTAR) & "' and Tarih<='" & TARIHFORMATI(BITTAR) & "' " & filtre & " ORDER BY Tarih, Kod3,MaddeNo, Row_ID"
            CONNECTION1 = New SqlConnection(CONNECTION)
            If CONNECTION1.State = ConnectionState.Closed Then CONNECTION1.Open()
            CONNECTION2 = New SqlConnection(CONNECTION)
            ' The second connection carries the updates, since CONNECTION1 cannot run another
            ' command while its reader is still open.
            If CONNECTION2.State = ConnectionState.Closed Then CONNECTION2.Open()

            CMD = New SqlCommand(sorgum, CONNECTION1)
            If filtre <> "" Then CMD.Parameters.AddWithValue("@FisTipi", Trim(Combo2.Text))
            DR = CMD.ExecuteReader()
            YeniMaddeno = Text5.Text
            DegerfistipKontrol = ""
            kayit = 0
            While DR.Read
                ' The first row only records its FisTipi and old MaddeNo and takes the start
                ' number unchanged.
                If kayit = 0 Then
                    eskimadde = Trim(DR("MaddeNo").ToString)
                    DegerfistipKontrol = Trim(DR("FisTipi").ToString)
                    Dim CMD3 As New SqlCommand("UPDATE [" & SirketKodu & "].[MuhasebeIslemleri] set " & _
                          "MaddeNo=@MaddeNo " & _
                          "where Row_ID=@Row_ID ", CONNECTION2)
                    CMD3.Parameters.AddWithValue("@MaddeNo", YeniMaddeno)
                    CMD3.Parameters.AddWithValue("@Row_ID", Trim(DR("Row_ID").ToString))
                    CMD3.ExecuteNonQuery()
                    CMD3.Parameters.Clear()
                    CMD3.Dispose()
                Else
                    ' The number rises by one whenever FisTipi or the old MaddeNo differs from the
                    ' previous row. Starting at 1, rows with (FisTipi, MaddeNo) of (A,5), (A,5),
                    ' (A,7), (B,7) get 1, 1, 2, 3.
                    If DegerfistipKontrol <> Trim(DR("FisTipi").ToString) Then
                        YeniMaddeno += 1
                    ElseIf eskimadde <> Trim(DR("MaddeNo").ToString) Then
                        YeniMaddeno += 1
                    End If
                    DegerfistipKontrol = Trim(DR("FisTipi").ToString)
                    eskimadde = Trim(DR("MaddeNo").ToString)

                    Dim CMD6 As New SqlCommand("UPDATE [" & SirketKodu & "].[MuhasebeIslemleri] set " & _
                                                            "MaddeNo=@MaddeNo " & _
                                                            "where Row_ID=@Row_ID ", CONNECTION2)
                    CMD6.Parameters.AddWithValue("@MaddeNo", YeniMaddeno)
                    CMD6.Parameters.AddWithValue("@Row_ID", Trim(DR("Row_ID").ToString))
                    CMD6.ExecuteNonQuery()
                    CMD6.Parameters.Clear()
                    CMD6.Dispose()

                End If

                kayit += 1
            End While
            ' The reader and both connections are released only after every row has been
            ' renumbered.
            CMD.Dispose()
            DR.Close()
            CONNECTION1.Close()
            CONNECTION1.Dispose()
            CONNECTION2.Close()
            CONNECTION2.Dispose()
        Else
            SirketKodu = Replace(Strings.Left(Combo1.Text, 3), "]", "]]")
            ' This path ignores the dates, the start number and the FisTipi filter, and sets
            ' MaddeNo from FisNo on every row of the table.
            ClassFunction.TablodaInsertDeleteUpdate("Update [" & SirketKodu & "].[MuhasebeIslemleri] set MaddeNo=FisNo")
        End If
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        ' The form closes once the confirmation message has been dismissed.
        Me.Close()


    End Sub

    Private Function TARIHFORMATI(ByVal Tarih As Date) As String
        ' The date is built as yyyyMMdd, for example 20240305, which SQL Server reads the same
        ' whatever the login's date order. Both ends of the range are inclusive.
        TARIHFORMATI = Format(Tarih, "yyyyMMdd")
    End Function

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
