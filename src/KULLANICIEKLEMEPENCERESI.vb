''' <summary>
''' Adds a user to the Kullanicilar table after checking that the code is unused and the code and
''' name are filled in, then closes and refreshes the list in KULLANICIACILIS.
''' </summary>
Public Class KULLANICIEKLEMEPENCERESI

  
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim test As String
        ' Single quotes are doubled so the typed code stays inside the SQL literal; a non-empty
        ' result means the code is taken.
        test = Tablodanbak("Select KullaniciKodu from [dbo].Kullanicilar where KullaniciKodu='" & Replace(MaskEdBox1.Text, "'", "''") & "'")
        If test <> vbNullString Then
            MsgBox("Kullanıcı Kodu Daha Önce Kullanılmıştır!", MsgBoxStyle.Critical, "Kullanıcı Kodu Kontrolü")
        ElseIf MaskEdBox1.Text = "" Then
            MsgBox("Kullanıcı Kodu Boş Geçilemez!", MsgBoxStyle.Critical, "Kullanıcı Kodu Kontrolü")
        ElseIf Text2.Text = "" Then
            MsgBox("Kullanıcı Adı Boş Geçilemez!", MsgBoxStyle.Critical, "Kullanıcı Kodu Kontrolü")
        Else
            If MsgBox(MaskEdBox1.Text + " Nolu Kullanıcı Açılacak. Emin Misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "ARAS") = MsgBoxResult.Yes Then
                ' The name is trimmed but the code is not, and the password is stored empty.
                TablodaInsertDeleteUpdate("insert into dbo.Kullanicilar ([KullaniciKodu],[KullaniciAdi],[Sifre]) values ('" + Replace(MaskEdBox1.Text, "'", "''") + "','" & Replace(Trim(Text2.Text), "'", "''") & "','')")
            End If
            ' Runs whether the user answered Yes or No.
            Me.Close()
            KULLANICIACILIS.Listele()
        End If
    End Sub
End Class
