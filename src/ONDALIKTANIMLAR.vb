''' <summary>
''' A company's decimal places for quantity, price and amount, kept as its TANIMLAR rows
''' (IslemTuru 'Ondalık'), so the company definitions transfer carries them.
''' </summary>
Public Class ONDALIKTANIMLAR
    ''' <summary>
    ''' Items read "code - name"; Tanim and Button1_Click take the first three characters, trimmed,
    ''' as SirketKod.
    ''' </summary>
    Private Sub ONDALIKTANIMLAR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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

    ''' <summary>
    ''' Shows what is stored for the chosen company; a missing definition shows as empty.
    ''' </summary>
    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' Each call opens its own connection and runs one query. Text1, Text2 and Text3 hold
        ' Miktar, Fiyat and Tutar, the same pairing that Button1_Click writes back.
        Text1.Text = Tanim("Miktar")
        Text2.Text = Tanim("Fiyat")
        Text3.Text = Tanim("Tutar")
    End Sub

    ''' <summary>
    ''' The result is built by assigning to the function name. It starts as "" so a missing row
    ''' gives empty text, and when several rows match only the first one read is kept, trimmed.
    ''' </summary>
    Private Function Tanim(ByVal TanimTuru As String) As String
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        CNN.Open()
        Dim SCM As New SqlClient.SqlCommand("Select Tanim from [dbo].[TANIMLAR] where SirketKod=@SirketKod and IslemTuru='Ondalık' and TanimTuru=@TanimTuru", CNN)
        ' For example, "01 - Aras" gives "01 " and, once trimmed, "01".
        SCM.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
        SCM.Parameters.AddWithValue("@TanimTuru", TanimTuru)
        Dim SDR As SqlClient.SqlDataReader = SCM.ExecuteReader
        Tanim = ""
        If SDR.Read Then Tanim = Trim(SDR("Tanim").ToString)
        CNN.Close()
        CNN.Dispose()
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
            Exit Sub
        End If
        Dim CNN As New SqlClient.SqlConnection(CONNECTION)
        CNN.Open()
        ' Saving replaces rather than updates: every 'Ondalık' row of the company is removed, then
        ' exactly three are inserted with FormTuru 'Genel'. The box text goes in as it is, blank
        ' included, and nothing checks that it is a number.
        Dim SCM As New SqlClient.SqlCommand("delete from dbo.TANIMLAR where SirketKod=@SirketKod and IslemTuru='Ondalık'", CNN)
        SCM.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
        SCM.ExecuteNonQuery()
        ' Turler and Degerler are paired by index, so this order must match the TanimTuru names
        ' that Combo1_SelectedIndexChanged reads into each box.
        Dim Turler() As String = {"Miktar", "Fiyat", "Tutar"}
        Dim Degerler() As String = {Text1.Text, Text2.Text, Text3.Text}
        For i As Integer = 0 To 2
            SCM = New SqlClient.SqlCommand("insert into dbo.TANIMLAR ([IslemTuru], [FormTuru], [TanimTuru], [Tanim], [SirketKod]) values ('Ondalık', 'Genel', @TanimTuru, @Tanim, @SirketKod)", CNN)
            SCM.Parameters.AddWithValue("@TanimTuru", Turler(i))
            SCM.Parameters.AddWithValue("@Tanim", Degerler(i))
            SCM.Parameters.AddWithValue("@SirketKod", Trim(Microsoft.VisualBasic.Left(Combo1.Text, 3)))
            SCM.ExecuteNonQuery()
        Next
        CNN.Close()
        CNN.Dispose()
        MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
    End Sub
End Class
