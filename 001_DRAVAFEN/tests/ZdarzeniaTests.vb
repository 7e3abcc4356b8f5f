Imports System.IO

''' <summary>
''' The Zdarzenia window against two recorder stand-ins: line 0 a DS-2430 at 127.0.0.2, line 1 a
''' DS-2410 at 127.0.0.3, and line 2 blocked.
''' </summary>
Public Class ZdarzeniaTests
    Implements IDisposable

    ''' <summary>
    ''' SaveSetting keeps czy_exportowac_dane under this name beyond a single test, so Dispose puts
    ''' it back to "nie".
    ''' </summary>
    Private ReadOnly Tytul As String = DRAVAFEN.My.MyProject.Application.Info.Title
    Private ReadOnly Rejestrator3 As Recorder.Rejestrator
    Private ReadOnly Rejestrator1 As Recorder.Rejestrator
    Private Okno As Zdarzenia

    Public Sub New()
        NowaBaza()
        UruchomStart().Close()
        Rejestrator3 = New Recorder.Rejestrator("127.0.0.2", 1007, "E3", PlikZdarzen("12345678 261215 0830 01 1", "0000ABCD 261215 1600 20 2"))
        Rejestrator1 = New Recorder.Rejestrator("127.0.0.3", 1007, "E1", PlikZdarzen("11112222 261214 0700 21 3"))
        Rejestrator3.Start()
        Rejestrator1.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Okno IsNot Nothing Then Okno.Close()
        Rejestrator3.Zatrzymaj()
        Rejestrator1.Zatrzymaj()
        SaveSetting(Tytul, "Properties", "czy_exportowac_dane", "nie")
    End Sub

    Private Sub Otworz(Optional Adres0 As String = "127.0.0.2")
        DodajLinieBazy(0, "Brama", "E3", Adres0)
        DodajLinieBazy(1, "Wyjście", "E1", "127.0.0.3", Odczyt:="14.12.2026   07:00")
        DodajLinieBazy(2, "Magazyn", "E1", "127.0.0.9", "B")
        Okno = New Zdarzenia()
        Okno.Show()
    End Sub

    Private Function Wiersz(Nr As Integer, ParamArray Kolumny As String()) As String()
        Return Kolumny.Select(Function(k) If(Okno.Tabela_Kontrolery.Rows(Nr).Cells(k).Value, "").ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Lista_linii_z_odczytem_i_statusem()
        Otworz()
        Assert.Equal({"1", "Wyjście", "14.12.2026   07:00", ""}, Wiersz(1, "Linia", "Nazwa", "Odczyt", "Status"))
        Assert.Equal({"2", "Magazyn", "B"}, Wiersz(2, "Linia", "Nazwa", "Status"))
    End Sub

    <Fact>
    Public Sub Sprawdz_wybrana_a_potem_wszystkie()
        Otworz()
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Okno.Klawisz_Sprawdz.PerformClick()
        Assert.Equal({"OK", "01-01-2000", "00:00", "2", "0 %"}, Wiersz(0, "Status", "Data", "Godzina", "Zdarzen", "Zajeta"))
        Assert.Equal("", Wiersz(1, "Status")(0))

        Okno.Klawisz_Sprawdz.PerformClick()
        Assert.Equal({"OK", "1"}, Wiersz(1, "Status", "Zdarzen"))
        Assert.Equal("B", Wiersz(2, "Status")(0))
    End Sub

    <Fact>
    Public Sub Czytaj_wszystkie_zapisuje_zdarzenia_raport_RCP_i_export_kasuje_i_ustawia_zegar()
        ' With these present, the read also writes RCP_X\202612.txt as a copy of the day's Rptxt
        ' file.
        Directory.CreateDirectory("C:\Zalvanix\DS3300")
        File.WriteAllText("C:\Zalvanix\DS3300\elarminit.txt", "")
        Directory.CreateDirectory("C:\Zalvanix\RCP_X")
        UstawExport("plik", "L")
        SaveSetting(Tytul, "Properties", "czy_exportowac_dane", "tak")
        Otworz()
        Okno.Klawisz_Czytaj.PerformClick()

        ' The first 40 characters are reply bytes 0 to 19 in hex: EC, type E3, 0000, reader 01,
        ' 00, card 12345678 padded to 14 digits, 2612150830, 00, then event 01.
        Assert.Equal({"ECE3000001001234567800000026121508300001", "ECE3000002000000ABCD00000026121516000020"},
                     File.ReadAllLines("C:\Zalvanix\Rptxt\20261215.txt").Select(Function(r) r.Substring(0, 40)))
        Assert.Single(File.ReadAllLines("C:\Zalvanix\Rptxt\20261214.txt"))
        Assert.Equal(File.ReadAllLines("C:\Zalvanix\Rptxt\20261215.txt"), File.ReadAllLines("C:\Zalvanix\RCP_X\202612.txt"))
        Assert.Equal({"12345678000000 20261215 0830 01", "0000ABCD000000 20261215 1600 20", "11112222000000 20261214 0700 21"},
                     Wiersze("raport").Select(Function(r) r("NrKarty") & " " & r("Data") & " " & r("Godzina") & " " & r("Zdarz")))
        Assert.Equal({"0112345678261215083001", "020000ABCD261215160020"}, File.ReadAllLines("C:/Zalvanix/Export//L01/20261215.txt").Concat(File.ReadAllLines("C:/Zalvanix/Export//L02/20261215.txt")))
        Assert.False(Directory.Exists("C:/Zalvanix/Export//L03"))

        Assert.Empty(Rejestrator3.Zdarzenia)
        Assert.Empty(Rejestrator1.Zdarzenia)
        Assert.Equal({"OK", Date.Now.ToString("dd-MM-yyyy")}, Wiersz(1, "Status", "Data"))
        Assert.Equal("B", Wiersz(2, "Status")(0))
        Assert.Equal(Date.Now.ToString("dd.MM.yyyy"), Wiersze("gate")(0)("Odczyt").Substring(0, 10))
        Assert.Equal("", Wiersze("gate")(2)("Odczyt"))
    End Sub

    <Fact>
    Public Sub Linia_bez_odpowiedzi_dostaje_ERR_a_nastepna_jest_czytana()
        Using GniazdoRejestratora("127.0.0.8")
            Otworz("127.0.0.8")
            Okno.Klawisz_Czytaj.PerformClick()
        End Using
        Assert.Equal("ERR", Wiersz(0, "Status")(0))
        Assert.Equal("OK", Wiersz(1, "Status")(0))
        Assert.Empty(Rejestrator1.Zdarzenia)
        Assert.Equal(2, Rejestrator3.Zdarzenia.Count)
    End Sub

    <Fact>
    Public Sub Zdarzenia_zostaja_w_rejestratorze_gdy_nie_ma_gdzie_ich_zapisac()
        ' The day's file can't be opened: the line is not erased and shows ERR.
        Directory.CreateDirectory("C:\Zalvanix\Rptxt\20261215.txt")
        Otworz()
        Okno.Klawisz_Czytaj.PerformClick()
        Assert.Equal({"ERR", "OK"}, {Wiersz(0, "Status")(0), Wiersz(1, "Status")(0)})
        Assert.Equal(2, Rejestrator3.Zdarzenia.Count)
        Assert.Empty(Rejestrator1.Zdarzenia)

        File.Delete("C:\Zalvanix\zalvanix.mdb")
        Okno.Klawisz_Czytaj.PerformClick()
        Assert.Equal(2, Rejestrator3.Zdarzenia.Count)
    End Sub

    <Fact>
    Public Sub Rozproszone_bledy_CRC_nie_przerywaja_dlugiego_odczytu()
        ' Range(10, 22) gives cards 12345610 to 12345631, all at 08:30 on 15 Dec 2026.
        Dim rejestrator As New Recorder.Rejestrator("127.0.0.6", 1007, "E3", PlikZdarzen(Enumerable.Range(10, 22).Select(Function(n) "123456" & n & " 261215 0830 01 1").ToArray()))
        Dim odczyty As Integer = 0
        Using zaszumiony As Net.Sockets.UdpClient = GniazdoRejestratora("127.0.0.7")
            ' The first answer to each event request arrives damaged.
            OdpowiadajPrzez(zaszumiony, rejestrator, Function(zapytanie) zapytanie(2) = &H58 AndAlso Threading.Interlocked.Increment(odczyty) Mod 2 = 1)
            Otworz("127.0.0.7")
            Kliknij(Okno.Tabela_Kontrolery, 0)
            Okno.Klawisz_Czytaj.PerformClick()
        End Using
        rejestrator.Zatrzymaj()
        ' Despite damaged replies spread over 22 events, the line ends OK and the recorder is
        ' erased.
        Assert.Equal("OK", Wiersz(0, "Status")(0))
        Assert.Empty(rejestrator.Zdarzenia)
    End Sub

    <Fact>
    Public Sub Czytaj_linie_nieznanego_typu_po_sprawdzeniu_innej_daje_ERR()
        Otworz()
        DodajLinieBazy(3, "Nowa", "", "127.0.0.5")
        Okno.Close()
        Okno = New Zdarzenia()
        Okno.Show()
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Okno.Klawisz_Sprawdz.PerformClick()
        Kliknij(Okno.Tabela_Kontrolery, 3)
        Okno.Klawisz_Czytaj.PerformClick()
        Assert.Equal("ERR", Wiersz(3, "Status")(0))
        Assert.Equal("", Wiersze("gate")(3)("Odczyt"))
    End Sub

    <Fact>
    Public Sub Czytanie_konczy_sie_na_pierwszym_pustym_rekordzie_po_zliczonych()
        ' An all-zero 23-byte record goes first, so the recorder counts 3 events (pointer 48) and
        ' tmp.txt must hold all three, the empty one first.
        Dim pusty(22) As Byte
        Rejestrator3.Zdarzenia.Insert(0, pusty)
        Otworz()
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Okno.Klawisz_Czytaj.PerformClick()
        Dim odczytane As String() = File.ReadAllLines("C:\Zalvanix\tmp.txt")
        Assert.Equal(3, odczytane.Length)
        Assert.StartsWith("ECE300000000000000000000", odczytane(0))
    End Sub

    <Fact>
    Public Sub Ustaw_czas_wybranej_i_wszystkich()
        Otworz()
        Kliknij(Okno.Tabela_Kontrolery, 1)
        Okno.Klawisz_Ustaw_czas.PerformClick()
        Assert.Equal({"OK", Date.Now.ToString("dd-MM-yyyy")}, Wiersz(1, "Status", "Data"))
        Assert.Equal("", Wiersz(0, "Status")(0))
        Okno.Klawisz_Ustaw_czas.PerformClick()
        Assert.Equal({"OK", Date.Now.ToString("dd-MM-yyyy")}, Wiersz(0, "Status", "Data"))
        Assert.Equal(2, Rejestrator3.Zdarzenia.Count)
    End Sub

    ''' <summary>Converts one record read from a line with the export format given as "pole=wartość".</summary>
    Private Function Przeksztalc(Rekord As String, ParamArray Format As String()) As String
        ' The window and its text boxes persist between calls, so later calls in a test name only
        ' the settings that change.
        If Okno Is Nothing Then Otworz()
        For Each ustawienie As String In Format
            ' Splitting at "=" makes "kolejnosc_karta=" put an empty string into its box.
            Dim czesci As String() = ustawienie.Split("="c)
            CType(GetType(Zdarzenia).GetProperty("test_" & czesci(0), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Okno), TextBox).Text = czesci(1)
        Next
        Dim flagi = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The record goes into Rekord_POBRANY, Przeksztalcanie_rekordu runs, and the result comes
        ' from Rekord_ZAPISYWANY.
        GetType(Zdarzenia).GetField("Rekord_POBRANY", flagi).SetValue(Okno, Rekord)
        GetType(Zdarzenia).GetMethod("Przeksztalcanie_rekordu", flagi).Invoke(Okno, Nothing)
        Return CStr(GetType(Zdarzenia).GetField("Rekord_ZAPISYWANY", flagi).GetValue(Okno))
    End Function

    ''' <summary>
    ''' Hex of a 25-byte reply: reader byte 0B, card 12345678, 2612150830, and event 01 in
    ''' characters 38 and 39, which tests replace to try other codes.
    ''' </summary>
    Private Const Rekord As String = "ECE300000B001234567800000026121508300001000000D6FE"

    <Fact>
    Public Sub Przeksztalcanie_numeru_rejestratora_daty_i_czasu()
        Dim uklad = {"kolejnosc_rejestrator=1", "kolejnosc_karta=", "kolejnosc_data=2", "kolejnosc_czas=3", "kolejnosc_zdarzenie="}
        ' rejestrator=1 gives 0B as read, data=1 gives YYMMDD and czas=1 gives HHMM, in the order
        ' 1, 2, 3 with card and event left out.
        Assert.Equal("0B2612150830", Przeksztalc(Rekord, uklad.Concat({"rejestrator=1", "data=1", "czas=1"}).ToArray()))
        ' data=2 widens the date to 20261215, and rejestrator=2 turns 0B into 12.
        Assert.Equal("12202612150830", Przeksztalc(Rekord, "rejestrator=2", "data=2"))
        Assert.Equal("1215/12/2608:30", Przeksztalc(Rekord, "rejestrator=3", "data=3", "czas=2"))
        Assert.Equal("01215122608:30", Przeksztalc(Rekord, "rejestrator=4", "data=4"))
        Assert.Equal("0121512202608:30", Przeksztalc(Rekord, "data=5"))
    End Sub

    <Fact>
    Public Sub Przeksztalcanie_zdarzen_separatora_naglowka_i_kolejnosci_pol()
        Dim uklad = {"kolejnosc_rejestrator=", "kolejnosc_karta=2", "kolejnosc_data=", "kolejnosc_czas=", "kolejnosc_zdarzenie=1", "karta=1", "wejscie=WE", "wyjscie=WY", "wej_sluzbowe=SWE", "wyj_sluzbowe=SWY", "naglowek=<", "zakonczenie=>"}
        ' Code 01 gives WE, and zdarzenie comes first, then karta, between naglowek and
        ' zakonczenie.
        Assert.Equal("<WE12345678>", Przeksztalc(Rekord, uklad.Concat({"czy_separator=0"}).ToArray()))
        ' Code 00 gives WY, and an empty separator with czy_separator=1 puts spaces after each
        ' field.
        Assert.Equal("<WY 12345678 >", Przeksztalc(Rekord.Substring(0, 38) & "00", "czy_separator=1", "separator="))
        Assert.Equal("<SWE;12345678;>", Przeksztalc(Rekord.Substring(0, 38) & "21", "separator=;"))
        ' Code 21 gives SWE and 20 gives SWY. Code 05 gives an empty text but keeps its separator,
        ' and czy_separator=2 leaves only naglowek and zakonczenie.
        Assert.Equal("<SWY;12345678;>", Przeksztalc(Rekord.Substring(0, 38) & "20"))
        Assert.Equal("<;12345678;>", Przeksztalc(Rekord.Substring(0, 38) & "05"))
        Assert.Equal("<>", Przeksztalc(Rekord, "czy_separator=2"))
    End Sub

    <Fact>
    Public Sub Przeksztalcanie_karty_z_pliku_karty()
        File.WriteAllLines("C:\Zalvanix\karty.txt", {"0000ABCD KOWALSKI", "12345678 NOWAK", "12345678 DRUGI"})
        Dim uklad = {"kolejnosc_rejestrator=", "kolejnosc_karta=1", "kolejnosc_data=", "kolejnosc_czas=", "kolejnosc_zdarzenie=", "czy_separator=0", "karta=2"}
        ' karta=2 replaces the card with the name after it in karty.txt. The first line for a card
        ' wins, and an unknown card gives "".
        Assert.Equal("NOWAK", Przeksztalc(Rekord, uklad))
        Assert.Equal("", Przeksztalc(Rekord.Replace("12345678", "87654321")))
        File.WriteAllLines("C:\Zalvanix\karty.txt", {"0000ABCD KOWALSKI", "", "12345678 NOWAK"})
        ' A blank line ahead of the card's line makes the lookup give "" even though the card is
        ' listed.
        Assert.Equal("", Przeksztalc(Rekord))
    End Sub

    <Fact>
    Public Sub Zatrzymaj_wstrzymuje_odliczanie_do_odczytu()
        ' With tak, Start counts down to a read. Zatrzymaj must stop that timer and clear the bar,
        ' and Finally restores "nie".
        SaveSetting(Tytul, "Properties", "odczyt_po_uruchomieniu", "tak")
        Try
            Using start As Start = UruchomStart()
                Assert.True(start.Timer_czas_do_odczytu.Enabled)
                start.Klawisz_Zatrzymaj.PerformClick()
                Assert.False(start.Timer_czas_do_odczytu.Enabled)
                Assert.Equal(0, start.tasma_odczyt_danych.Value)
            End Using
        Finally
            SaveSetting(Tytul, "Properties", "odczyt_po_uruchomieniu", "nie")
        End Try
    End Sub

    <Fact>
    Public Sub Odczyt_po_uruchomieniu_czyta_wszystkie_linie_i_konczy_program()
        DodajLinieBazy(0, "Brama", "E3", "127.0.0.2")
        DodajLinieBazy(1, "Wyjście", "E1", "127.0.0.3")
        ' The program started as its own process takes the recorders' replies on port 1007.
        Client.Close()
        SaveSetting("DRAVAFEN", "Properties", "odczyt_po_uruchomieniu", "tak")
        Try
            ' DRAVAFEN.exe runs under mono and must read both lines and exit by itself within 90
            ' seconds, leaving the day files filled, the recorders erased and today's date in
            ' every gate row.
            Dim program As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DRAVAFEN.exe") & """") With {.WorkingDirectory = Folder, .UseShellExecute = False}
            Using proces As Process = Process.Start(program)
                Assert.True(proces.WaitForExit(90000), "program nie zakończył się")
            End Using
        Finally
            SaveSetting("DRAVAFEN", "Properties", "odczyt_po_uruchomieniu", "nie")
        End Try
        Assert.Equal(2, File.ReadAllLines("C:\Zalvanix\Rptxt\20261215.txt").Length)
        Assert.Single(File.ReadAllLines("C:\Zalvanix\Rptxt\20261214.txt"))
        Assert.Empty(Rejestrator3.Zdarzenia)
        Assert.Empty(Rejestrator1.Zdarzenia)
        Assert.All(Wiersze("gate"), Sub(linia) Assert.StartsWith(Date.Now.ToString("dd.MM.yyyy"), linia("Odczyt")))
    End Sub
End Class
