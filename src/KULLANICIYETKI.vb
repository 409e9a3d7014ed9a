''' <summary>
''' Lists every company with a tick for the chosen user; Kaydet stores exactly the ticked
''' companies in dbo.KullaniciYetkileri.
''' </summary>
Public Class KULLANICIYETKI
    ''' <summary>
    ''' One connection serves both readers, so the first reader is closed before the second command
    ''' runs; a SqlConnection keeps only one open reader unless multiple active result sets are
    ''' enabled.
    ''' </summary>
    Private Sub KULLANICIYETKI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        If CNN.State = ConnectionState.Closed Then CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select KullaniciKodu  from [dbo].[Kullanicilar]", CNN)
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Do While SDR.Read
            Combo1.Items.Add(SDR("KullaniciKodu").ToString)
        Loop
        SDR.Close()
        SCM = New SqlClient.SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CNN)
        SDR = SCM.ExecuteReader
        Do While SDR.Read
            CheckedListBox1.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)
        Loop
        CNN.Close()
        CNN.Dispose()
    End Sub

    ''' <summary>
    ''' Ticks the companies the chosen user is authorised for.
    ''' </summary>
    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' Authorised codes are kept trimmed. Each item's first three characters, trimmed, are then
        ' looked up: "01 - Aras" gives "01 " and then "01", which matches a stored "01". The
        ' scheme holds only for codes of up to three characters.
        Dim Yetkili As New ArrayList
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select SirketKod from [dbo].[KullaniciYetkileri] where KullaniciKodu=@KullaniciKodu", CNN)
        SCM.Parameters.AddWithValue("@KullaniciKodu", Trim(Combo1.Text))
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Do While SDR.Read
            Yetkili.Add(Trim(SDR("SirketKod").ToString))
        Loop
        CNN.Close()
        CNN.Dispose()
        ' Every item is set, ticked or not, so ticks left from the previously chosen user are
        ' cleared.
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, Yetkili.Contains(Trim(Microsoft.VisualBasic.Left(CheckedListBox1.Items(i).ToString, 3))))
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kullanıcı Seçiniz!", MsgBoxStyle.Critical, "Kullanıcı Adı Kontrolü")
            Exit Sub
        End If
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        CNN.Open()
        ' All of the user's rows are deleted, then one row is inserted per ticked item, so
        ' unticking everything leaves the user with no row. The statements run one by one without
        ' a transaction, so a failure partway keeps only the statements that ran before it.
        Dim SCM As New SqlClient.SqlCommand("delete from dbo.KullaniciYetkileri where KullaniciKodu=@KullaniciKodu", CNN)
        SCM.Parameters.AddWithValue("@KullaniciKodu", Trim(Combo1.Text))
        SCM.ExecuteNonQuery()
        For Each Sirket As String In CheckedListBox1.CheckedItems
            SCM = New SqlClient.SqlCommand("insert into dbo.KullaniciYetkileri ([KullaniciKodu],[SirketKod]) values (@KullaniciKodu,@SirketKod)", CNN)
            SCM.Parameters.AddWithValue("@KullaniciKodu", Trim(Combo1.Text))
            SCM.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Sirket, 3)))
            SCM.ExecuteNonQuery()
        Next
        CNN.Close()
        CNN.Dispose()
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
    End Sub
End Class
