Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub Start_tworzy_tabele_foldery_i_plik_kart_a_drugi_start_zostawia_wiersze()
        NowaBaza()
        ' Start is closed right after it opens, so the checks below see only what its start-up
        ' left on disk and in the tables.
        UruchomStart().Close()

        Assert.True(Directory.Exists("C:\Zalvanix\DRAVAFEN"))
        Assert.True(Directory.Exists("C:\Zalvanix\Rptxt"))
        ' On a fresh database, Start writes karty.txt with one sample card line and one export row
        ' with defaults.
        Assert.Equal("12345678 ABCDEFGHIJK", File.ReadAllText("C:\Zalvanix\karty.txt").Trim())
        Assert.Empty(Wiersze("gate"))
        Dim export = Wiersze("export")
        Assert.Single(export)
        Assert.Equal("C:/Zalvanix/Export/", export(0)("scieszka"))
        Assert.Equal("P", export(0)("plik"))
        Assert.Equal("01", export(0)("zdarzenie_wej"))

        ' Changing plik and adding a gate row before the second Start shows that a later start
        ' keeps existing rows instead of resetting them.
        UstawExport("plik", "L")
        DodajLinieBazy(0, "Brama", "E3", "127.0.0.2")
        UruchomStart().Close()

        Assert.Equal("L", Assert.Single(Wiersze("export"))("plik"))
        Assert.Equal("Brama", Assert.Single(Wiersze("gate"))("Nazwa"))
        Assert.Equal("", Wiersze("gate")(0)("Odczyt"))
    End Sub

    <Fact>
    Public Sub Start_dodaje_kolumne_Odczyt_do_starszej_tabeli_gate()
        NowaBaza()
        Dim baza As New ADODB.Connection
        baza.Open("Data Source=C:\Zalvanix\zalvanix.mdb")
        ' The gate table is made in an older layout without Odczyt, so only Start can add that
        ' column.
        baza.Execute("CREATE TABLE gate (Lp int IDENTITY,Num NVarChar(3) NULL,Nazwa NVarChar(20) NULL)")
        baza.Close()
        UruchomStart().Close()
        baza.Open(string_bazy)
        Dim gate As New ADODB.Recordset
        gate.Open("gate", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.Equal("Odczyt", gate.Fields("Odczyt").Name)
        baza.Close()
    End Sub
End Class
