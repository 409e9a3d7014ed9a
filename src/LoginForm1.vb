Public Class LoginForm1

    ''' <summary>
    ''' Fills the connection strings from Module1, then checks the code and password against
    ''' dbo.Kullanicilar. A refused login keeps the dialog open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        CONNECTION = "Data Source=" & SERVERNAME & ";Initial Catalog=" & DATABASENAME & ";User ID=" & USERNAME & ";Password=" & USERPWD
        ' SIRKETEKLEMEPENCERESI replaces "master" in this string to reach each database.
        CONNECTIONMASTER = "Data Source=" & SERVERNAME & ";Initial Catalog=master;User ID=" & USERNAME & ";Password=" & USERPWD

        If Trim(UsernameTextBox.Text) = "" Then
            MsgBox("Kullanıcı Kodu Boş Geçilemez!", MsgBoxStyle.Critical, "Kullanıcı Kodu Kontrolü")
            Exit Sub
        End If

        Dim Baglanti As New SqlClient.SqlConnection(CONNECTION)
        Baglanti.Open()
        Dim Komut As New SqlClient.SqlCommand("Select KullaniciKodu from [dbo].[Kullanicilar] where KullaniciKodu=@KullaniciKodu and Sifre=@Sifre", Baglanti)
        Komut.Parameters.AddWithValue("@KullaniciKodu", Trim(UsernameTextBox.Text))
        Komut.Parameters.AddWithValue("@Sifre", PasswordTextBox.Text)
        Dim Oku As SqlClient.SqlDataReader = Komut.ExecuteReader
        Dim Bulundu As Boolean = Oku.Read
        Oku.Close()
        Baglanti.Close()
        Baglanti.Dispose()
        If Not Bulundu Then
            MsgBox("Kullanıcı Kodu veya Şifre Hatalı!", MsgBoxStyle.Critical, "Kullanıcı Kodu Kontrolü")
            Exit Sub
        End If

        KULLANICI = Trim(UsernameTextBox.Text)
        MDIForm1.MenuStrip.Visible = True
        MDIForm1.ToolStrip.Visible = True
        MDIForm1.Panel1.Visible = True
        MDIForm1.SolPanelToolStripMenuItem.Checked = True
        MDIForm1.LoadEt()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog opens from MDIForm1's Load, before the main window is shown, so the program is
    ''' ended here rather than by closing its windows.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        End
    End Sub

End Class
