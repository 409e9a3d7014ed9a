' Copies every accounting group card row from one company's schema into another's. On load, both
' combo boxes get the same "code - name" entries read from the Sirketler table. The button handler
' then takes the first three characters of each selection as a schema name and runs a single
' INSERT...SELECT between them, with Combo1 as the source and Combo2 as the target.
Imports System.Data.SqlClient

Public Class MGKTRANSFERI
    Private Sub MGKTRANSFERI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Baglanti As New SqlClient.SqlConnection(CONNECTION)
        If Baglanti.State = ConnectionState.Closed Then Baglanti.Open()
        Dim oReadercmb As SqlDataReader
        Dim CmbSC As String
        Dim SorguSC As SqlCommand
        CmbSC = "Select SirketKod,SirketAdi  from [dbo].[Sirketler]"
        SorguSC = New SqlClient.SqlCommand(CmbSC, Baglanti)
        oReadercmb = SorguSC.ExecuteReader
        Do While oReadercmb.Read
            ' Each entry reads like "ABC - Name", so Left(text, 3) in Button1_Click yields "ABC"
            ' as the schema.
            Combo1.Items.Add(oReadercmb("SirketKod").ToString & " - " & oReadercmb("SirketAdi").ToString)
            Combo2.Items.Add(oReadercmb("SirketKod").ToString & " - " & oReadercmb("SirketAdi").ToString)
        Loop
        Baglanti.Close()
        Baglanti.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Combo1.Text = "" Then
            MsgBox("Lütfen Kaynak Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Combo2.Text = "" Then
            MsgBox("Lütfen İlgili Şirket Seçiniz!", MsgBoxStyle.Critical, "Şirket Adı Kontrolü")
        ElseIf Trim(Combo1.Text) = Trim(Combo2.Text) Then
            MsgBox("Şirket Kodları Aynı Olamaz!", MsgBoxStyle.Information, "Aras")
        Else
            ' There is no WHERE clause, so every source row is inserted, including the original
            ' Kaydeden and Degistiren audit values.
            ClassFunction.TablodaInsertDeleteUpdate("INSERT INTO [" & Microsoft.VisualBasic.Left(Combo2.Text, 3) & "].MuhasebeGrupKartlari ([HesapKodu], [HesapAdi], [AlimlarHesabi], [SatislarHesabi], [AlimdanIadelerHesabi], [SatistanIadelerHesabi], [Diger1], [Diger2], [Diger3], [Diger4], [Diger5], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati]) select [HesapKodu], [HesapAdi], [AlimlarHesabi], [SatislarHesabi], [AlimdanIadelerHesabi], [SatistanIadelerHesabi], [Diger1], [Diger2], [Diger3], [Diger4], [Diger5], [Kaydeden], [KayitTarihi], [KayitSaati], [Degistiren], [DegisiklikTarihi], [DegisiklikSaati] from [" & Microsoft.VisualBasic.Left(Combo1.Text, 3) & "].MuhasebeGrupKartlari")
            MsgBox("İşlem Tamamlanmıştır", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub
End Class
