' Lets the user pick a source and a target company and copy the source company's TANIMLAR and
' RAPORSECIM rows to the target. On load, both combo boxes are filled from Sirketler. On click,
' the target's TANIMLAR rows are deleted. Each source row of both tables is then re-inserted under
' the target's code. Company codes are always taken from the first three characters of the combo
' text.
Imports System.Data.SqlClient

Public Class SIRKETTANIMLARITRANSFERI

    Private Sub SIRKETTANIMLARITRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim baglanti As New SqlConnection(CONNECTION)
        If baglanti.State = ConnectionState.Closed Then
            baglanti.Open()
        End If
        Dim komut As New SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", baglanti)
        Dim reader As SqlDataReader = komut.ExecuteReader
        While reader.Read
            ' Both lists get identical "code - name" entries, so later code can recover the code
            ' by position, e.g. "ABC - Alpha" gives "ABC".
            Combo1.Items.Add(reader("SirketKod").ToString & " - " & reader("SirketAdi").ToString)
            Combo2.Items.Add(reader("SirketKod").ToString & " - " & reader("SirketAdi").ToString)
        End While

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

        ' Compares the whole trimmed entries, so picking the same company in both boxes is refused
        ' before anything is deleted.
        If Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        ' Clearing the target's TANIMLAR first makes the copy below replace its definitions
        ' instead of adding to them. A code shorter than three characters still works: "12 - X"
        ' takes "12 ", and Trim gives "12".
        ClassFunction.TablodaInsertDeleteUpdate("delete from dbo.TANIMLAR where SirketKod ='" & Trim(Microsoft.VisualBasic.Left(Combo2.Text, 3)).Replace("'", "''") & "'")

        Dim baglanti5 As New SqlConnection(CONNECTION)
        If baglanti5.State = ConnectionState.Closed Then
            baglanti5.Open()
        End If


        Dim Komut5 As New SqlCommand("Select * from TANIMLAR where SirketKod=@SirketKod", baglanti5)
        Komut5.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
        Dim reader5 As SqlDataReader = Komut5.ExecuteReader
        While reader5.Read
            ' Each value is quoted by doubling single quotes, so a value like O'Neil becomes
            ' O''Neil.
            ClassFunction.TablodaInsertDeleteUpdate("insert into dbo.TANIMLAR ([IslemTuru], [FormTuru], [TanimTuru], [Tanim], [SirketKod]) values ('" & reader5("IslemTuru").ToString.Replace("'", "''") & "', '" & reader5("FormTuru").ToString.Replace("'", "''") & "', '" & reader5("TanimTuru").ToString.Replace("'", "''") & "', '" & reader5("Tanim").ToString.Replace("'", "''") & "','" & Trim(Microsoft.VisualBasic.Left(Combo2.Text, 3)).Replace("'", "''") & "')")
        End While
        Komut5.Dispose()
        reader5.Close()


        ' Reuses the same connection, which is why reader5 must already be closed here: a
        ' connection holds one open reader at a time.
        Dim komut As New SqlCommand("Select * from RAPORSECIM where SirketKod=@SirketKod", baglanti5)
        komut.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
        Dim reader As SqlDataReader = komut.ExecuteReader
        While reader.Read
            ClassFunction.TablodaInsertDeleteUpdate("insert into dbo.RAPORSECIM ([Kullanan], [RaporAdi], [RaporTuru], [SirketKod]) values ('" & reader("Kullanan").ToString.Replace("'", "''") & "', '" & reader("RaporAdi").ToString.Replace("'", "''") & "', '" & reader("RaporTuru").ToString.Replace("'", "''") & "','" & Trim(Microsoft.VisualBasic.Left(Combo2.Text, 3)).Replace("'", "''") & "')")
        End While
        komut.Dispose()
        reader.Close()

        baglanti5.Close()
        baglanti5.Dispose()

        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)

    End Sub
End Class
