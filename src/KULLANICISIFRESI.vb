''' <summary>
''' Sets the password of the chosen user in dbo.Kullanicilar; the login then takes it.
''' </summary>
Public Class KULLANICISIFRESI
    ''' <summary>
    ''' Each item is a bare user code with no name after it, so Button1_Click only trims it to get
    ''' the key.
    ''' </summary>
    Private Sub KULLANICISIFRESI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        If CNN.State = ConnectionState.Closed Then CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select KullaniciKodu  from [dbo].[Kullanicilar]", CNN)
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Do While SDR.Read
            Combo1.Items.Add(SDR("KullaniciKodu").ToString)
        Loop
        CNN.Close()
        CNN.Dispose()
    End Sub

    ''' <summary>
    ''' The two boxes are compared as typed, so two empty boxes pass and set an empty password. The
    ''' password is stored untrimmed, which is how LoginForm1 compares it, while the user code is
    ''' trimmed in both places.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kullanıcı Seçiniz!", MsgBoxStyle.Critical, "Kullanıcı Adı Kontrolü")
        ElseIf Text1.Text <> Text2.Text Then
            MsgBox("Şifreler Birbirini Tutmuyor!", MsgBoxStyle.Critical, "Şifre Kontrolü")
        Else
            Dim CNN As New SqlClient.SqlConnection(CONNECTION)
            CNN.Open()
            ' Both values go as parameters. A code that matches no row updates nothing, and the
            ' message still shows.
            Dim SCM As New SqlClient.SqlCommand("update dbo.Kullanicilar set Sifre=@Sifre where KullaniciKodu=@KullaniciKodu", CNN)
            SCM.Parameters.AddWithValue("@Sifre", Text1.Text)
            SCM.Parameters.AddWithValue("@KullaniciKodu", Trim(Combo1.Text))
            SCM.ExecuteNonQuery()
            CNN.Close()
            CNN.Dispose()
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If
    End Sub
End Class
