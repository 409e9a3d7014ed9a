''' <summary>Jobs 3 to 6: the company list, adding, deleting and the company password.</summary>
Public Class SirketTests

    <Fact>
    Public Sub SirketEklenirVeListelenir()
        Company("S01")
        Assert.Equal(1, CInt(Scalar("select count(*) from sysusers where name='S01'")))
        Assert.Equal(0, CInt(Scalar("select count(*) from [S01].[CariHesapKartlari]")))
        Dim list As SIRKETACILIS = OpenTask("11 - Şirket Açılış")
        Run(Sub()
                Dim table As DataTable = list.dataGridView1.DataSource
                Assert.Equal("SirketKod", table.Columns(0).ColumnName)
                Assert.Contains(table.Rows.Cast(Of DataRow), Function(r) r("SirketKod").ToString = "S01")
                list.Close()
            End Sub)
    End Sub

End Class
