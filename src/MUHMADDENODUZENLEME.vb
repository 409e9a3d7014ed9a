Imports System.Data.SqlClient
Public Class MUHMADDENODUZENLEME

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
        Dim ROW1 As String, SIRKETLIST1 As String
        Dim BASTAR As Date, BITTAR As Date
        Dim CMD As SqlCommand
        Dim CONNECTION1, CONNECTION2 As SqlConnection
        Dim DR As SqlDataReader
        Dim ANAPARABAKIYE, MAHSUP As Double
        Dim SUPERVISOR As String, KEYDEGIS As Double
        Dim TABLO, SIRKETTABLO As Object
        If Combo1.Text = "" Then
            MsgBox("Lütfen Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        If CheckBox1.Checked = False Then
            If Combo3.Text = "" Then
                MsgBox("Lütfen Yöntem Seçiniz!", MsgBoxStyle.Critical, "Yöntem Kontrolü")
                Exit Sub
            End If
            ' An empty starting number becomes 1.
            If Text5.Text = "" Then Text5.Text = "1"
            ROW1 = ""
            If Trim(Combo2.Text) <> "" Then
                ROW1 = " and FisTipi = @FisTipi"
            Else
                ROW1 = ""
            End If
            ' The schema is taken as the first three characters of the "code - name" entry, so
            ' company codes are expected to be three characters long. A "]" is doubled to keep the
            ' bracketed name intact.
            TABLO = Replace(Strings.Left(Combo1.Text, 3), "]", "]]")
            BASTAR = MaskEdBox1.Text
            BITTAR = MaskEdBox2.Text

            SIRKETLIST1 = ""
            ' The numbering depends on this sort order. Row_ID breaks ties so that repeated runs
            ' number rows the same way.
            SIRKETLIST1 = "select * from [" & TABLO & "].[MuhasebeIslemleri] where Tarih>='" & TARIHFORMATI(BASTAR) & "' and Tarih<='" & TARIHFORMATI(BITTAR) & "' " & ROW1 & " ORDER BY Tarih, Kod3,MaddeNo, Row_ID"
            CONNECTION1 = New SqlConnection(CONNECTION)
            If CONNECTION1.State = ConnectionState.Closed Then CONNECTION1.Open()
            ' A second connection is opened because CONNECTION1 is busy with the open reader until
            ' the loop ends. The updates have to run on another connection.
            CONNECTION2 = New SqlConnection(CONNECTION)
            If CONNECTION2.State = ConnectionState.Closed Then CONNECTION2.Open()

            CMD = New SqlCommand(SIRKETLIST1, CONNECTION1)
            ' The parameter is added only when the voucher-type clause is in the query.
            If ROW1 <> "" Then CMD.Parameters.AddWithValue("@FisTipi", Trim(Combo2.Text))
            DR = CMD.ExecuteReader()
            KEYDEGIS = Text5.Text
            SUPERVISOR = ""
            MAHSUP = 0
            While DR.Read
                ' The first row takes the starting number as is. Later rows move to the next
                ' number only when the voucher type or the old item number changes, so rows that
                ' shared an item number keep sharing one. Example: start 1, old numbers 5, 5, 8 of
                ' the same type give 1, 1, 2.
                If MAHSUP = 0 Then
                    ANAPARABAKIYE = Trim(DR("MaddeNo").ToString)
                    SUPERVISOR = Trim(DR("FisTipi").ToString)
                    Dim CMD3 As New SqlCommand("UPDATE [" & TABLO & "].[MuhasebeIslemleri] set " & _
                          "MaddeNo=@MaddeNo " & _
                          "where Row_ID=@Row_ID ", CONNECTION2)
                    CMD3.Parameters.AddWithValue("@MaddeNo", KEYDEGIS)
                    CMD3.Parameters.AddWithValue("@Row_ID", Trim(DR("Row_ID").ToString))
                    CMD3.ExecuteNonQuery()
                    CMD3.Parameters.Clear()
                    CMD3.Dispose()
                Else
                    If SUPERVISOR <> Trim(DR("FisTipi").ToString) Then
                        KEYDEGIS += 1
                    ElseIf ANAPARABAKIYE <> Trim(DR("MaddeNo").ToString) Then
                        KEYDEGIS += 1
                    End If
                    SUPERVISOR = Trim(DR("FisTipi").ToString)
                    ANAPARABAKIYE = Trim(DR("MaddeNo").ToString)

                    Dim CMD6 As New SqlCommand("UPDATE [" & TABLO & "].[MuhasebeIslemleri] set " & _
                                                            "MaddeNo=@MaddeNo " & _
                                                            "where Row_ID=@Row_ID ", CONNECTION2)
                    CMD6.Parameters.AddWithValue("@MaddeNo", KEYDEGIS)
                    CMD6.Parameters.AddWithValue("@Row_ID", Trim(DR("Row_ID").ToString))
                    CMD6.ExecuteNonQuery()
                    CMD6.Parameters.Clear()
                    CMD6.Dispose()

                End If

                MAHSUP += 1
            End While
            CMD.Dispose()
            DR.Close()
            CONNECTION1.Close()
            CONNECTION1.Dispose()
            CONNECTION2.Close()
            CONNECTION2.Dispose()
        Else
            SIRKETTABLO = Replace(Strings.Left(Combo1.Text, 3), "]", "]]")
            ' This updates every row of the company table. The dates, voucher type and starting
            ' number are not used here.
            ClassFunction.TablodaInsertDeleteUpdate("Update [" & SIRKETTABLO & "].[MuhasebeIslemleri] set MaddeNo=FisNo")
        End If
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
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
