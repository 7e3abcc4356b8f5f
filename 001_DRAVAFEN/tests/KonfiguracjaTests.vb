Imports System.IO
Imports System.Net.Sockets

''' <summary>The Konfiguracja window against a DS-2430 stand-in at 127.0.0.2:1007.</summary>
Public Class KonfiguracjaTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance of this class under xUnit, so the constructor and Dispose
    ''' bracket every test, and this recorder is created and stopped once per test.
    ''' </summary>
    Private ReadOnly Rejestrator As Recorder.Rejestrator
    Private ReadOnly Okno As Konfiguracja

    Public Sub New()
        NowaBaza()
        UruchomStart().Close()
        Rejestrator = New Recorder.Rejestrator("127.0.0.2", 1007, "E3", PlikZdarzen("12345678 261215 0830 01 1", "0000ABCD 261215 1600 00 2"))
        Rejestrator.Start()
        Okno = New Konfiguracja()
        Okno.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Okno.Close()
        Rejestrator.Zatrzymaj()
    End Sub

    ''' <summary>
    ''' The registry section that GetSetting and SaveSetting use in the export-settings test.
    ''' </summary>
    Private ReadOnly Tytul As String = DRAVAFEN.My.MyProject.Application.Info.Title

    ''' <summary>
    ''' These are the user's steps for a new line: Add, type name and IP, then Save. The first test
    ''' shows that Save refuses a line missing either one.
    ''' </summary>
    Private Sub DodajLinie(Nazwa As String, IP As String)
        Okno.Klawisz_Dodaj_linie.PerformClick()
        Okno.Nazwa_urzadzenia.Text = Nazwa
        Okno.txt_IP.Text = IP
        Okno.Klawisz_Zapisz.PerformClick()
    End Sub

    ''' <summary>
    ''' Each row becomes its Linia number and Nazwa joined by one space, e.g. "0 Brama", so whole
    ''' grids compare as string arrays.
    ''' </summary>
    Private Function Linie(Tabela As DataGridView) As String()
        Return Tabela.Rows.Cast(Of DataGridViewRow)().Select(Function(w) w.Cells("Linia").Value.ToString() & " " & w.Cells("Nazwa").Value.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Reads a cell of the first grid row, the line that most tests add and click.
    ''' </summary>
    Private Function Komorka(Kolumna As String) As String
        Return CStr(Okno.Tabela_Kontrolery.Rows(0).Cells(Kolumna).Value)
    End Function

    <Fact>
    Public Sub Linie_sa_dodawane_po_kolei_odmawiane_bez_nazwy_lub_IP_anulowane_i_usuwane()
        Using komunikaty As New Komunikaty()
            Okno.Klawisz_Dodaj_linie.PerformClick()
            Okno.Klawisz_Zapisz.PerformClick()
            Okno.Nazwa_urzadzenia.Text = "Brama"
            Okno.Klawisz_Zapisz.PerformClick()
            Assert.Equal({"Proszę wpisać nazwę linii.", "Proszę wpisać Adres IP"}, komunikaty.Teksty)
            Okno.txt_IP.Text = "127.0.0.2"
            Okno.Klawisz_Zapisz.PerformClick()
            DodajLinie("Wyjście", "127.0.0.3")
            ' Cancel ends the Add. The name and IP typed afterwards and saved do not become a
            ' third line, so Save only adds while an Add is in progress.
            Okno.Klawisz_Dodaj_linie.PerformClick()
            Okno.Klawisz_Anuluj.PerformClick()
            Okno.Nazwa_urzadzenia.Text = "Trzecia"
            Okno.txt_IP.Text = "127.0.0.4"
            Okno.Klawisz_Zapisz.PerformClick()
            Assert.Equal({"0 Brama", "1 Wyjście"}, Linie(Okno.Tabela_Kontrolery))

            Okno.Klawisz_usun_linie.PerformClick()
            Assert.Equal("Czy chcesz usunąc ostatnią linię", komunikaty.Teksty.Last())
        End Using
        Using nowe As New Konfiguracja()
            nowe.Show()
            Assert.Equal({"0 Brama"}, Linie(nowe.Tabela_Kontrolery))
        End Using
        ' The saved line keeps the IP that was typed in the gate table's Adres column.
        Assert.Equal("127.0.0.2", Wiersze("gate")(0)("Adres"))
    End Sub

    <Fact>
    Public Sub Klikniecie_linii_testuje_rejestrator_i_czyta_parametry_DS2430()
        ' Parametry(1) comes back as relay time "3", and &HAA in Parametry(3) ticks the relays
        ' box. Parametry(4) stays 0, so the authorisation box stays clear.
        Rejestrator.Parametry(1) = 3
        Rejestrator.Parametry(3) = &HAA
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)

        ' Status OK and the device name come from a valid reply. The date and time are what the
        ' recorder reports before the clock test sets it.
        Assert.Equal({"OK", "01-01-2000", "00:00", "DS-2430"}, {Komorka("Status"), Komorka("Data"), Komorka("Godzina"), Komorka("Urzadzenie")})
        Assert.Equal("E3", Wiersze("gate")(0)("Typ"))
        Assert.True(Okno.ramka_2430.Visible)
        ' The reply is shown as hex text in ramka_2430, which is only visible after a valid E3
        ' reply.
        Assert.StartsWith("E3006400", Okno.ramka_2430.Text)
        Assert.Equal("3", Okno.DS2430_czas_przek.Text)
        Assert.True(Okno.DS2430_przekazniki.Checked)
        Assert.False(Okno.DS2430_autoryz.Checked)
    End Sub

    <Fact>
    Public Sub Klikniecie_linii_1_czyta_jej_wiersz_a_zablokowana_zostaje_zablokowana()
        ' Line 10's row comes first, and its number starts with 1.
        DodajLinieBazy(10, "Dziesiąta", "E1", "127.0.0.3")
        DodajLinieBazy(1, "Pierwsza", "E3", "127.0.0.2", "B")
        Using nowe As New Konfiguracja()
            nowe.Show()
            Kliknij(nowe.Tabela_Kontrolery, 1)
            Assert.Equal({"127.0.0.2", "OK"}, {nowe.txt_IP.Text, CStr(nowe.Tabela_Kontrolery.Rows(1).Cells("Status").Value)})
        End Using
        Assert.Equal({"", "B"}, Wiersze("gate").Select(Function(w) w("Status")))
    End Sub

    <Fact>
    Public Sub Zapisz_linii_DS2440_zapisuje_parametry_z_jej_testu()
        ' A second recorder of type E4 on its own address. Finally stops it even if a click
        ' throws, so the address is free again.
        Dim ds2440 As New Recorder.Rejestrator("127.0.0.4", 1007, "E4")
        ds2440.Start()
        Try
            DodajLinie("Brama", "127.0.0.4")
            Kliknij(Okno.Tabela_Kontrolery, 0)
            Okno.Klawisz_Zapisz.PerformClick()
        Finally
            ds2440.Zatrzymaj()
        End Try
        Dim linia = Wiersze("gate")(0)
        ' Par1 and Par2 come from this E4 line's test reply and are stored when it is saved.
        Assert.Equal({"E4", "00", "64"}, {linia("Typ"), linia("Par1"), linia("Par2")})
    End Sub

    <Fact>
    Public Sub Bez_bazy_okno_sie_otwiera_a_zapisy_zglaszaja_blad()
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)
        ' The database is removed after the first window has loaded its lines and after the click.
        File.Delete("C:\Zalvanix\zalvanix.mdb")
        Using komunikaty As New Komunikaty(), nowe As New Konfiguracja()
            nowe.Show()
            ' The new window opens with an empty grid. Teksty later holds only the two save
            ' messages, so opening it raised no box.
            Assert.Equal(0, nowe.Tabela_Kontrolery.RowCount)
            Okno.Klawisz_Zapisz.PerformClick()
            Okno.Klawisz_zapisz_export.PerformClick()
            Assert.Equal({"Linia nie została zapisana", "format exportu nie został zapisany"}, komunikaty.Teksty)
        End Using
    End Sub

    <Fact>
    Public Sub Linia_bez_odpowiedzi_nie_dostaje_OK()
        ' A recorder that is there but never answers; the program would hear its own frame
        ' on any other local address.
        Using GniazdoRejestratora("127.0.0.9")
            DodajLinie("Brak", "127.0.0.9")
            Kliknij(Okno.Tabela_Kontrolery, 0)
        End Using
        ' After the unanswered attempts the status cell stays empty, and the DS-2430 frame stays
        ' hidden.
        Assert.Equal("", Komorka("Status"))
        Assert.False(Okno.ramka_2430.Visible)
    End Sub

    <Fact>
    Public Sub Odpowiedz_ze_zla_suma_CRC_jest_odrzucana()
        ' Bound with ReuseAddress beside the program's own socket. The rule returns True for every
        ' request, so each reply has bit 0 of its last byte flipped.
        Using falszywy As UdpClient = GniazdoRejestratora("127.0.0.3")
            OdpowiadajPrzez(falszywy, Rejestrator, Function(zapytanie) True)
            DodajLinie("Zła", "127.0.0.3")
            Kliknij(Okno.Tabela_Kontrolery, 0)
        End Using
        ' Every attempt fails the CRC check until retries run out, and the private error flag
        ' reads "tak".
        Assert.Equal("tak", GetType(Konfiguracja).GetField("Blad_Odczytu_Danych", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Okno))
    End Sub

    <Fact>
    Public Sub Suma_CRC_to_CCITT_od_FFFF_z_dwoma_bajtami_zerowymi()
        Dim typ As Type = GetType(Konfiguracja)
        Dim flagi = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Nine data bytes are followed by "0000", as the send and receive paths put zeros where
        ' the CRC goes.
        typ.GetField("LiczbaCCITTdoPoliczenia", flagi).SetValue(Okno, "313233343536373839" & "0000")
        typ.GetMethod("LICZENIE_CCITT_ZALVANIX", flagi).Invoke(Okno, Nothing)
        ' Both fields are converted with CShort so the Short literals &HE5 and &HCC compare
        ' whatever numeric type the fields hold.
        Assert.Equal({&HE5S, &HCCS}, {CShort(typ.GetField("CRC_H", flagi).GetValue(Okno)), CShort(typ.GetField("CRC_L", flagi).GetValue(Okno))})
    End Sub

    <Fact>
    Public Sub Zapisz_zapisuje_linie_i_parametry_DS2430_ktore_wracaja_przy_odczycie()
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Okno.Nazwa_urzadzenia.Text = "Wejście"
        Okno.ch_Linia_zablokowana.Checked = True
        Okno.DS2430_czas_przek.Text = "4"
        Okno.DS2430_przekazniki.Checked = True
        Okno.DS2430_autoryz.Checked = True
        ' Name, blocked flag and DS-2430 settings all go out through one Save.
        Okno.Klawisz_Zapisz.PerformClick()

        Dim linia = Wiersze("gate")(0)
        ' The ticked blocked box is stored as "B", and the type "E3" comes from the click's reply.
        Assert.Equal({"Wejście", "B", "E3", "00", "64"}, {linia("Nazwa"), linia("Status"), linia("Typ"), linia("Par1"), linia("Par2")})
        ' Relay time 4 lands in byte 1. The relays and authorisation boxes each write &HAA, into
        ' bytes 3 and 4.
        Assert.Equal(New Byte() {0, 4, 0, &HAA, &HAA, 0}, Rejestrator.Parametry.Take(6).ToArray())

        Okno.DS2430_czas_przek.Text = ""
        Okno.DS2430_przekazniki.Checked = False
        ' Clearing the controls first proves that the click reloads them from the recorder and not
        ' from the form.
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Assert.Equal("4", Okno.DS2430_czas_przek.Text)
        Assert.True(Okno.DS2430_przekazniki.Checked)
        Assert.True(Okno.DS2430_autoryz.Checked)

        ' Empty relay time and cleared boxes send zeros.
        Okno.DS2430_czas_przek.Text = ""
        Okno.DS2430_przekazniki.Checked = False
        Okno.DS2430_autoryz.Checked = False
        Okno.Klawisz_Zapisz.PerformClick()
        Assert.Equal(New Byte() {0, 0, 0, 0, 0, 0}, Rejestrator.Parametry.Take(6).ToArray())
    End Sub

    <Fact>
    Public Sub Ustaw_czas_ustawia_zegar_rejestratora()
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Assert.Equal("01-01-2000", Komorka("Data"))
        Okno.Klawisz_Ustaw_czas.PerformClick()
        ' After the clock is set the date cell shows today's date as dd-MM-yyyy instead of
        ' 01-01-2000.
        Assert.Equal(Date.Now.ToString("dd-MM-yyyy"), Komorka("Data"))
        ' Setting the clock leaves no line picked, so Save has no row to write.
        Using komunikaty As New Komunikaty()
            Okno.Klawisz_Zapisz.PerformClick()
            Assert.Equal("Linia nie została zapisana", komunikaty.Teksty.Single())
        End Using
    End Sub

    <Fact>
    Public Sub Kasowanie_zdarzen_i_kart_DS2430()
        ' A card is preloaded so that the card wipe has something to remove.
        Rejestrator.Karty(0) = New Byte() {&H12, &H34, &H56, &H78, 0, 0, 0, 0}
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Using komunikaty As New Komunikaty()
            Okno.DS2430_kasowanie_zdarzen.PerformClick()
            ' The events from the file given to the recorder are gone, and the last box confirms
            ' the wipe.
            Assert.Empty(Rejestrator.Zdarzenia)
            Assert.Equal("Pamięć zdarzeń została skasowana", komunikaty.Teksty.Last())
            Okno.DS2430_kasowanie_kart.PerformClick()
            Assert.Empty(Rejestrator.Karty)
        End Using
    End Sub

    <Fact>
    Public Sub Karty_z_pliku_sa_wpisywane_i_porownywane_z_rejestratorem()
        ' Each line holds eight hex digits, optionally followed by a name.
        File.WriteAllLines("C:\Zalvanix\karty.txt", {"12345678 JAN", "0000ABCD"})
        DodajLinie("Brama", "127.0.0.2")
        Kliknij(Okno.Tabela_Kontrolery, 0)
        Using komunikaty As New Komunikaty()
            Okno.Klawisz_wpisywanie_kart.PerformClick()
            Assert.Equal(New Byte() {&H12, &H34, &H56, &H78, 0, 0, 0, 0}, Rejestrator.Karty(0))
            ' "0000ABCD" becomes {0, 0, &HAB, &HCD} followed by four zero bytes, so the name is
            ' not written.
            Assert.Equal(New Byte() {0, 0, &HAB, &HCD, 0, 0, 0, 0}, Rejestrator.Karty(1))
            Okno.Klawisz_sprawdzanie_kart.PerformClick()
            Assert.Equal("numery kart w pamięci rejestratora i pliku karty są identyczne", komunikaty.Teksty.Last())
            ' One digit differs from the recorder's copy, which is enough for "różne".
            File.WriteAllLines("C:\Zalvanix\karty.txt", {"12345678 JAN", "0000ABCE"})
            Okno.Klawisz_sprawdzanie_kart.PerformClick()
            Assert.Equal("numery kart w pamięci rejestratora i pliku karty są różne", komunikaty.Teksty.Last())
            ' Opening with FileShare.None makes the program's read fail while this stream is held.
            Using New FileStream("C:\Zalvanix\karty.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Okno.Klawisz_sprawdzanie_kart.PerformClick()
            End Using
            Assert.Equal("Nie można odczytać pliku C:\Zalvanix\karty.txt", komunikaty.Teksty.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Sprawdzanie_pliku_kart_odrzuca_wzorzec_i_zle_znaki()
        Using komunikaty As New Komunikaty()
            ' The file written by Start's set-up still holds the template record, and the check
            ' reports it.
            Okno.Klawisz_sprawdzanie_karty.PerformClick()
            Assert.StartsWith("Plik C:\Zalvanix\karty.txt zawiera rekord wzorcowy.", komunikaty.Teksty.Last())
            File.WriteAllLines("C:\Zalvanix\karty.txt", {"0123ABCD", "12ab5678 NOWAK"})
            Okno.Klawisz_sprawdzanie_karty.PerformClick()
            ' Cards are counted from 1, and the lowercase "ab" in the second card is rejected.
            Assert.Equal("Karta 2 - niedozwolony znak", komunikaty.Teksty.Last())
            File.WriteAllLines("C:\Zalvanix\karty.txt", {"0123ABCD", "12345678 NOWAK", "", "zz"})
            ' With an empty third line, the "zz" after it does not stop the check from passing.
            Okno.Klawisz_sprawdzanie_karty.PerformClick()
            Assert.Equal("plik został sprawdzony", komunikaty.Teksty.Last())
            Using New FileStream("C:\Zalvanix\karty.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Okno.Klawisz_sprawdzanie_karty.PerformClick()
            End Using
            Assert.Equal("Nie można odczytać pliku C:\Zalvanix\karty.txt", komunikaty.Teksty.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Format_exportu_i_ustawienia_sa_zapisywane()
        Okno.txt_scieszka.Text = "C:/Eksport/"
        Okno.ch_oddzielne_pliki.Checked = True
        Okno.ch_separator.Checked = True
        Okno.txt_separator.Text = ";"
        Using komunikaty As New Komunikaty()
            Okno.Klawisz_zapisz_export.PerformClick()
            Assert.Equal("format exportu został zapisany", komunikaty.Teksty.Last())
        End Using
        ' The separate-files box is stored as "L" and the separator box as "1". The path is kept
        ' as typed.
        Assert.Equal({"C:/Eksport/", "L", "1"}, {Wiersze("export")(0)("scieszka"), Wiersze("export")(0)("plik"), Wiersze("export")(0)("separator")})
        Using nowe As New Konfiguracja()
            nowe.Show()
            Assert.Equal("C:/Eksport/", nowe.txt_scieszka.Text)
            Assert.True(nowe.ch_oddzielne_pliki.Checked)
            Assert.Equal(";", nowe.txt_separator.Text)
        End Using

        Okno.odczyt_po_uruchomieniu.Checked = True
        Okno.czy_exportowac_dane.Checked = True
        ' Koniec writes the two checkboxes to the registry as "tak".
        Okno.Klawisz_Koniec.PerformClick()
        Try
            Assert.Equal("tak", GetSetting(Tytul, "Properties", "czy_exportowac_dane", ""))
            Using start As Start = UruchomStart()
                ' With odczyt_po_uruchomieniu set to "tak", a new Start window enables its read
                ' timer.
                Assert.True(start.Timer_czas_do_odczytu.Enabled)
            End Using
        Finally
            ' The registry outlives the per-test database, so both settings are reset to "nie"
            ' even if an assertion fails. Otherwise later Start windows would enable the timer.
            SaveSetting(Tytul, "Properties", "odczyt_po_uruchomieniu", "nie")
            SaveSetting(Tytul, "Properties", "czy_exportowac_dane", "nie")
        End Try
    End Sub
End Class
