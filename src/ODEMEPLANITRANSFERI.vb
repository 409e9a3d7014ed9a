''' <summary>
''' Fills both lists with the same companies, then appends the source company's OdemePlani rows,
''' every column but the identity one, to the target company's.
''' </summary>
Public Class ODEMEPLANITRANSFERI
    ''' <summary>
    ''' Both combos get the same "code - name" items, so Button1_Click can compare their trimmed
    ''' text to reject one company chosen twice.
    ''' </summary>
    Private Sub ODEMEPLANITRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        If CNN.State = ConnectionState.Closed Then CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CNN)
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Do While SDR.Read
            Combo1.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)
            Combo2.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)
        Loop
        CNN.Close()
        CNN.Dispose()
    End Sub

    ''' <summary>
    ''' The checks run in order and only the first failure is reported; nothing is written unless
    ''' both companies are chosen and differ.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
        Else
            ' The column list is spelled out on both sides, so values pair by their position in
            ' that list rather than by table order. Combo2's first three characters name the
            ' target schema and Combo1's the source, so "002 - X" gives [002].OdemePlani. Rows are
            ' appended, so repeating the transfer duplicates them.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Microsoft.VisualBasic.Left(Combo2.Text, 3).Replace("]", "]]") & "].OdemePlani (Tarih, EvrakNo, Seri, IdNo, OdemeTipi, OdemeTarihi, OdemeDurumu, Aciklama, Tutar, Kod1, Kod2, Kod3, IDOdeme) select Tarih, EvrakNo, Seri, IdNo, OdemeTipi, OdemeTarihi, OdemeDurumu, Aciklama, Tutar, Kod1, Kod2, Kod3, IDOdeme from [" & Microsoft.VisualBasic.Left(Combo1.Text, 3).Replace("]", "]]") & "].OdemePlani")
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If
    End Sub
End Class
