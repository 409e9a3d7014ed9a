''' <summary>
''' Lists every user's code and name from dbo.Kullanicilar in dataGridView1, which Listele rebuilds
''' from a fresh DataSet; the Add button opens KULLANICIEKLEMEPENCERESI modally.
''' </summary>
Public Class KULLANICIACILIS
    ''' <summary>
    ''' Activated also fires when KULLANICIEKLEMEPENCERESI closes, so the list refreshes after an
    ''' add.
    ''' </summary>
    Private Sub KULLANICIACILIS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Listele()
    End Sub

    Public Sub Listele()
        Dim cnn As New SqlClient.SqlConnection(CONNECTION)
        Dim da As New SqlClient.SqlDataAdapter("select KullaniciKodu,KullaniciAdi from dbo.Kullanicilar", cnn)
        Dim ds As New DataSet
        ' Fill opens and closes the connection itself, so cnn is never opened here.
        da.Fill(ds, "KodPenceresi")
        dataGridView1.DataSource = ds.Tables("KodPenceresi")
        cnn.Close()

        dataGridView1.Columns(0).Width = 100
        dataGridView1.Columns(1).Width = 170
    End Sub

    Private Sub AddToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripButton.Click
        KULLANICIEKLEMEPENCERESI.ShowDialog()
    End Sub
End Class
