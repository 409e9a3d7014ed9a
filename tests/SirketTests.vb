''' <summary>Jobs 3 to 6: the company list, adding, deleting and the company password.</summary>
Public Class SirketTests

    <Fact>
    Public Sub SirketEklenirVeListelenir()
        ' Adding a company is expected to create a database user and a role named by its code, the
        ' role without superuser rights, and an empty CariHesapKartlari table under a schema of
        ' that name.
        Company("S01")
        Assert.Equal(1, CInt(Scalar("select count(*) from sysusers where name='S01'")))
        Assert.False(CBool(Scalar("select rolsuper from pg_roles where rolname='S01'")))
        Assert.Equal(0, CInt(Scalar("select count(*) from [S01].[CariHesapKartlari]")))
        Dim list As SIRKETACILIS = OpenTask("11 - Şirket Açılış")
        Run(Sub()
                Dim table As DataTable = list.dataGridView1.DataSource
                ' The first grid column must be SirketKod, because SirketSilinir finds its row
                ' through Cells(0).
                Assert.Equal("SirketKod", table.Columns(0).ColumnName)
                Assert.Contains(table.Rows.Cast(Of DataRow), Function(r) r("SirketKod").ToString = "S01")
                list.Close()
            End Sub)
    End Sub

    ''' <summary>A code already used, an empty code and an empty short name are refused.</summary>
    <Fact>
    Public Sub KullanilmisVeBosKodReddedilir()
        ' Company adds S01 only if it is missing, so this test holds whichever order the tests run
        ' in.
        Company("S01")
        Dim list As SIRKETACILIS = OpenTask("11 - Şirket Açılış")
        ' All three tries happen in one opening of the add window: each refusal leaves the window
        ' open for the next try, and the final Close lets the Add click return.
        WhenShown(Of SIRKETEKLEMEPENCERESI)(
            Sub(f)
                f.MaskEdBox1.Text = "S01" : f.Text2.Text = "Yeni" : f.Button1.PerformClick()
                f.MaskEdBox1.Text = "" : f.Button1.PerformClick()
                f.MaskEdBox1.Text = "S02" : f.Text2.Text = "" : f.Button1.PerformClick()
                f.Close()
            End Sub)
        Dim shown As List(Of String) = MessagesOf(Sub() list.AddToolStripButton.PerformClick())
        Run(Sub() list.Close())
        Assert.Equal({"Şirket Kodu Daha Önce Kullanılmıştır!", "Şirket Kodu Boş Geçilemez!", "Şirket Kısa Adı Boş Geçilemez!"}, shown)
        ' S02 is not stored even though its code is valid, because its short name was empty.
        Assert.Equal(0, CInt(Scalar("select count(*) from dbo.Sirketler where SirketKod='S02'")))
    End Sub

    ''' <summary>Two questions; the backup is written after the first, and No to the second keeps the company. With no row chosen nothing is asked.</summary>
    <Fact>
    Public Sub SirketSilinir()
        Company("S09")
        Dim secilmedi As List(Of String) = InTask(Of SIRKETACILIS)("11 - Şirket Açılış",
            Sub(f)
                ' With no current cell, Delete shows only the pick-a-company message and asks
                ' nothing, so no queued answer is used up here.
                f.dataGridView1.CurrentCell = Nothing
                f.DeleteToolStripButton.PerformClick()
            End Sub)
        Assert.Equal({"Lütfen Şirket Seçiniz!"}, secilmedi)
        Dim backups As String = IO.Path.Combine(Environment.GetEnvironmentVariable("STANDIN_DATA"), "backups")
        ' Queues Yes for the first question and the given answer for the second; the timer takes
        ' answers from the queue in the order the boxes appear.
        Dim sil = Sub(ikinci As DialogResult)
                      Dim list As SIRKETACILIS = OpenTask("11 - Şirket Açılış")
                      Answers.Enqueue(DialogResult.Yes)
                      Answers.Enqueue(ikinci)
                      Run(Sub()
                              ' The row is found by its first cell, which holds the company code.
                              Dim row As DataGridViewRow = list.dataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value.ToString = "S09")
                              list.dataGridView1.CurrentCell = row.Cells(0)
                              list.DeleteToolStripButton.PerformClick()
                              list.Close()
                          End Sub)
                  End Sub
        sil(DialogResult.No)
        ' A backup exists after No to the second question, so it is written after the first
        ' answer, while the company row stays.
        Assert.True(IO.Directory.GetFiles(backups, "C__*").Length > 0)
        Assert.Equal(1, CInt(Scalar("select count(*) from dbo.Sirketler where SirketKod='S09'")))
        ' Yes to both questions removes the company row, its database user, its schema and its
        ' role.
        sil(DialogResult.Yes)
        Assert.Equal(0, CInt(Scalar("select count(*) from dbo.Sirketler where SirketKod='S09'")))
        Assert.Equal(0, CInt(Scalar("select count(*) from sysusers where name='S09'")))
        Assert.Equal(0, CInt(Scalar("select count(*) from information_schema.schemata where schema_name='s09'")))
        Assert.Equal(0, CInt(Scalar("select count(*) from pg_roles where rolname='S09'")))
    End Sub

    <Fact>
    Public Sub SirketSifresiDegisir()
        Dim sirket As String = Company("S03")
        Dim shown As List(Of String) = InTask(Of SIRKETSIFRESI)("12 - Şirket Şifresi",
            Sub(f)
                f.Button1.PerformClick()
                Pick(f.Combo1, sirket)
                f.Text1.Text = "gizli" : f.Text2.Text = "başka"
                PressEnter(f.Text1)
                Assert.Same(f.Text2, f.ActiveControl)
                f.Button1.PerformClick()
                f.Text2.Text = "gizli"
                f.Button1.PerformClick()
            End Sub)
        Assert.Equal({"Lütfen Şirket Seçiniz!", "Şifreler Birbirini Tutmuyor!", "İşlem Tamamlanmıştır"}, shown)
        Assert.Equal("gizli", Scalar("select Sifre from dbo.Sirketler where SirketKod='S03'"))
    End Sub

End Class
