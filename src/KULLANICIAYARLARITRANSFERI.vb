' Copies one user's saved settings onto another user. On load, both drop-downs are filled with
' every user code from Kullanicilar, and the button treats Combo1 as the source and Combo2 as the
' target. For each ticked box, the target's rows in GRIDAYAR2 (Check1) or RAPORSECIM (Check2) are
' deleted first. Each source row is then re-inserted with Kullanan set to the target code, so the
' target gets an exact copy rather than a merge. The insert statements are built as SQL text, with
' SqlMetni escaping each value.
Imports System.Data.SqlClient
Public Class KULLANICIAYARLARITRANSFERI

    Private Sub KULLANICIAYARLARITRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sqlBaglanti As New SqlConnection(CONNECTION)
        Dim sqlCmd As SqlCommand
        Dim sqlDr As SqlDataReader

        If sqlBaglanti.State = ConnectionState.Closed Then
            sqlBaglanti.Open()
        End If
        ' Both lists get the same codes in the same order, so any user can be picked as either
        ' source or target.
        sqlCmd = New SqlCommand("Select KullaniciKodu  from [dbo].[Kullanicilar]", sqlBaglanti)
        sqlDr = sqlCmd.ExecuteReader
        While sqlDr.Read
            Combo1.Items.Add(sqlDr.Item("KullaniciKodu").ToString)
            Combo2.Items.Add(sqlDr.Item("KullaniciKodu").ToString)

        End While
        sqlBaglanti.Close()
        sqlBaglanti.Dispose()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, for example ab'c
    ''' becomes ab''c. Every value concatenated into the delete and insert text below passes through
    ''' here.
    ''' </summary>
    Private Function SqlMetni(ByVal deger As String) As String
        Return Replace(deger, "'", "''")
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Kullanıcı Seçiniz!", MsgBoxStyle.Critical, "Kullanıcı Adı Kontrolü")
            Exit Sub
        End If
        If Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Kullanıcı Seçiniz!", MsgBoxStyle.Critical, "Kullanıcı Adı Kontrolü")
            Exit Sub
        End If
        ' The target's rows are deleted before the source is read, so equal codes would wipe the
        ' source settings and copy nothing. Trim makes " X" and "X" count as the same user.
        If Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Kullanıcı Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
            Exit Sub
        End If

        If Check1.Checked = True Then
            ' Deleting first means running the transfer twice replaces the target's grid settings
            ' instead of duplicating them.
            ClassFunction.TablodaInsertDeleteUpdate("delete from dbo.GRIDAYAR2 where Kullanan ='" & SqlMetni(Trim(Combo2.Text)) & "'")

            '''''''''''''''''''''''''''''  GRIDAYAR2  '''''''''''''''''''''''''''''''''''''''''''    
            Dim sqlBaglanti As New SqlConnection(CONNECTION)
            Dim sqlCmd As SqlCommand
            Dim sqlDr As SqlDataReader

            If sqlBaglanti.State = ConnectionState.Closed Then
                sqlBaglanti.Open()
            End If
            sqlCmd = New SqlCommand("Select * from GRIDAYAR2 where Kullanan=@Kullanan", sqlBaglanti)
            ' The read uses the source code. Only Kullanan is switched to the target in each
            ' insert, and every other column is carried over as its text form.
            sqlCmd.Parameters.AddWithValue("@Kullanan", Trim(Combo1.Text))
            sqlDr = sqlCmd.ExecuteReader
            While sqlDr.Read
                ClassFunction.TablodaInsertDeleteUpdate("insert into dbo.GRIDAYAR2 ([Form], [Kullanan], [ColNumber], [ColName], [ColHeader], [ColWidth], [ColVisible], [ColNullValue], [ColMaxLenght], [ColReadOnly]) values ('" & SqlMetni(sqlDr.Item("Form").ToString) & "', '" & SqlMetni(Trim(Combo2.Text)) & "', '" & SqlMetni(sqlDr.Item("ColNumber").ToString) & "', '" & SqlMetni(sqlDr.Item("ColName").ToString) & "', '" & SqlMetni(sqlDr.Item("ColHeader").ToString) & "', '" & SqlMetni(sqlDr.Item("ColWidth").ToString) & "', '" & SqlMetni(sqlDr.Item("ColVisible").ToString) & "', '" & SqlMetni(sqlDr.Item("ColNullValue").ToString) & "', '" & SqlMetni(sqlDr.Item("ColMaxLenght").ToString) & "', '" & SqlMetni(sqlDr.Item("ColReadOnly").ToString) & "')")

            End While
            sqlBaglanti.Close()
            sqlBaglanti.Dispose()
        End If

        ' This runs independently of Check1. With neither box ticked, nothing is changed, but the
        ' form still closes and reports completion.
        If Check2.Checked = True Then
            ClassFunction.TablodaInsertDeleteUpdate("delete from dbo.RAPORSECIM where Kullanan ='" & SqlMetni(Trim(Combo2.Text)) & "'")

            '''''''''''''''''''''''''''''  RAPOR SEÇİM  '''''''''''''''''''''''''''''''''''''''''''    
            Dim sqlBaglanti1 As New SqlConnection(CONNECTION)
            Dim sqlCmd1 As SqlCommand
            Dim sqlDr1 As SqlDataReader

            If sqlBaglanti1.State = ConnectionState.Closed Then
                sqlBaglanti1.Open()
            End If
            sqlCmd1 = New SqlCommand("Select * from RAPORSECIM where Kullanan=@Kullanan", sqlBaglanti1)
            sqlCmd1.Parameters.AddWithValue("@Kullanan", Trim(Combo1.Text))
            sqlDr1 = sqlCmd1.ExecuteReader
            While sqlDr1.Read
                ClassFunction.TablodaInsertDeleteUpdate("insert into dbo.RAPORSECIM ([RaporAdi],[Kullanan],[RaporTuru],[SirketKod]) values ('" & SqlMetni(sqlDr1.Item("RaporAdi").ToString) & "','" & SqlMetni(Trim(Combo2.Text)) & "','" & SqlMetni(sqlDr1.Item("RaporTuru").ToString) & "','" & SqlMetni(sqlDr1.Item("SirketKod").ToString) & "')")

            End While
            sqlBaglanti1.Close()
            sqlBaglanti1.Dispose()

        End If
        Me.Close()
        MsgBox("İşlem Tamamlanmıştır")
    End Sub

End Class
