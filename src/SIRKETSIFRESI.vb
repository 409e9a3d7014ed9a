''' <summary>
''' Sets the password of the chosen company in dbo.Sirketler. Each item reads "code - name".
''' </summary>
Public Class SIRKETSIFRESI
    ''' <summary>
    ''' Items read "code - name"; Button1_Click keys the update on the first three characters,
    ''' trimmed, so "001 - Aras" gives "001".
    ''' </summary>
    Private Sub SIRKETSIFRESI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        If CNN.State = ConnectionState.Closed Then CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select SirketKod,SirketAdi  from [dbo].[Sirketler]", CNN)
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Do While SDR.Read
            Combo1.Items.Add(SDR("SirketKod").ToString & " - " & SDR("SirketAdi").ToString)
        Loop
        CNN.Close()
        CNN.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Passwords are compared and stored as typed, untrimmed, so two empty boxes pass and store
        ' an empty password.
        If Combo1.Text = "" Then
            MsgBox("Lütfen Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Text1.Text <> Text2.Text Then
            MsgBox("Şifreler Birbirini Tutmuyor!", MsgBoxStyle.Critical, "Şifre Kontrolü")
        Else
            Dim CNN As New SqlClient.SqlConnection(CONNECTION)
            CNN.Open()
            ' Both values go as parameters. A code that matches no row updates nothing, and the
            ' completion message shows either way.
            Dim SCM As New SqlClient.SqlCommand("update dbo.Sirketler set Sifre=@Sifre where SirketKod=@SirketKod", CNN)
            SCM.Parameters.AddWithValue("@Sifre", Text1.Text)
            SCM.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
            SCM.ExecuteNonQuery()
            CNN.Close()
            CNN.Dispose()
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If
    End Sub
End Class
