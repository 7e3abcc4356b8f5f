' Reads stored events from the controllers listed in the gate table, either for the one grid row
' whose index is in Ktora or for every row in turn, and writes each result into the
' Tabela_Kontrolery grid. For each unit, its port, address, type, status and line names are loaded
' from the database into shared fields before any device routine runs. Only types E1 to E4 are
' talked to, always in the same order: test, read the event RAM, clear it, analyse, clear again,
' set the clock, test again. The device routines report back through the shared Od* fields and the
' Blad_Odczytu_Danych flag, which holds "tak" on error and "nie" otherwise. Both click handlers
' end by setting Ktora back to 999 and the buttons back to their "all" labels.
Imports ADODB

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Ktora doubles as the mode switch: 999 reads every unit, and any other value reads only that
    ''' row. Whichever path runs, every row is then repainted white, the three buttons get their
    ''' "all" wording back, Ktora returns to 999 and the Tasma bar is zeroed, so the next click
    ''' defaults to reading all units.
    ''' </summary>
    Private Sub Klawisz_Czytaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Czytaj.Click
        ' Any statement that raises, such as a row index past the grid's end, is skipped, so the
        ' reset steps at the end always run.
        On Error Resume Next
        ' 999 reads every unit. Any other value reads only the selected row.
        If Ktora = 999 Then
            Wpisz_nazwy_kontrolerow()
            Czytaj_wszystkie()
        Else
            Czytaj_wybrana()
            Tabela_Kontrolery.Rows(Ktora).Selected = True
            Tabela_Kontrolery.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Tabela_Kontrolery.Rows(Ktora).Selected = False
        End If

        ' This repaint clears the yellow highlight that the all-units loop leaves on rows.
        For a = 0 To Tabela_Kontrolery.RowCount - 1
            Tabela_Kontrolery.Rows(a).DefaultCellStyle.BackColor = Color.White
        Next
        Tabela_Kontrolery.Refresh()
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj.Text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.Text = "Ustaw czas - wszystkie"
        Ktora = 999
        Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' Reads one unit, the one whose Num matches Ktora. The result is written only to that grid
    ''' row, and on success its read time is also stored in the gate table.
    ''' </summary>
    Private Sub Czytaj_wybrana()
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        ' A reply left from an earlier unit must not mark a unit that is not tested as OK.
        Od1A = ""
        ' This test also catches the 999 "no row" value. In that case the user is asked to pick a
        ' line and nothing is sent to a device.
        If (Ktora >= 0 And Ktora <= 250) Then
            'ok
        Else
            MsgBox("Proszę wskazać linie", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' Kill raises if the file is absent, and that error is skipped. After a half-second wait,
        ' a file that still exists stops the read before any unit is contacted.
        Kill(FolderPlikow & "\tmp.txt")
        Sleep(500)

        If My.Computer.FileSystem.FileExists(FolderPlikow & "\tmp.txt") Then
            MsgBox("Nie został usunięty plik tymczasowy", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' These defaults stay in place if the database lookup below fails.
        PortBR = 1007
        AdresBR = "XX"

        Dim Zapytanie As String
        ' With no wildcards, LIKE matches only the exact text of Ktora. For example, Ktora 12
        ' selects the row whose Num is '12'.
        Zapytanie = _
            "SELECT * FROM gate " & _
            "WHERE [Num] LIKE '" & Ktora & "' "


        Dim cn As Connection = New Connection
        Dim rs As Recordset

        cn.Open(string_bazy)
        rs = New Recordset

        rs.ActiveConnection = cn
        rs.Open(Zapytanie, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        PortBR = rs.Fields("Port").Value
        AdresBR = rs.Fields("Adres").Value
        TypBR = rs.Fields("Typ").Value
        ' The "A" prefix lets the test below compare against "AB" when the stored Status is "B".
        StatusBR = "A" & rs.Fields("Status").Value

        ' Under On Error Resume Next, a field read that raises skips its assignment. Presetting
        ' "x" means such a unit shows "x" instead of the previous unit's name.
        NazwaKontrolera = "x"
        NazwaGS0 = "x"
        NazwaGS1 = "x"
        NazwaGS2 = "x"
        NazwaGS3 = "x"
        NazwaGS4 = "x"
        NazwaGS5 = "x"
        NazwaGS6 = "x"
        NazwaGS7 = "x"
        RodzajGS = "x"

        NazwaKontrolera = rs.Fields("Nazwa").Value
        NazwaGS0 = rs.Fields("Ln0").Value
        NazwaGS1 = rs.Fields("Ln1").Value
        NazwaGS2 = rs.Fields("Ln2").Value
        NazwaGS3 = rs.Fields("Ln3").Value
        NazwaGS4 = rs.Fields("Ln4").Value
        NazwaGS5 = rs.Fields("Ln5").Value
        NazwaGS6 = rs.Fields("Ln6").Value
        NazwaGS7 = rs.Fields("Ln7").Value
        RodzajGS = rs.Fields("HI").Value


        rs.Close()
        cn.Close()

        ' A unit with status B gets its row blanked and is never contacted. Koniec_Analizy then
        ' judges it by the empty Od1A.
        If StatusBR = "AB" Then
            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "B"
            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""
            GoTo Koniec_Analizy
        End If

        txtRekord.Text = "test urządzenia"
        Me.Refresh()
        ' Units of any other type skip all device work and reach Koniec_Analizy with Od1A still
        ' empty.
        If TypBR = "E1" Or TypBR = "E2" Or TypBR = "E3" Or TypBR = "E4" Then

            X_Test_linii()
            If Blad_Odczytu_Danych = "tak" Then
                GoTo Koniec_Analizy
            End If

            ' The entry count comes from three reply values taken as one 24-bit number, divided by
            ' 16. For example, Od12 = 0, Od13 = 2 and Od14 = 0 give 512 / 16 = 32.
            DoOdczytania.Text = (Od12 * 256 * 256 + Od13 * 256 + Od14) / 16
            DoOdczytania.Refresh()
            ' With no entries, the read, both clears, the clock sync and the second test are all
            ' skipped.
            If DoOdczytania.Text = "0" Then
                GoTo Koniec_Analizy
            End If
            txtRekord.Text = "czytanie zdarzeń"
            Me.Refresh()
            If DoOdczytania.Text = "" Or DoOdczytania.Text = "0" Then
                GoTo Oblicz_ilosc_zdarzen
            End If
            X_Czytanie_linii_RAM()
            If Blad_Odczytu_Danych = "tak" Then
                GoTo Koniec_Analizy
            End If


            ' Memory is cleared only after a read that did not set the error flag.
            X_Kasowanie_Zdarzen_RAM()
Oblicz_ilosc_zdarzen:
            Odczytanych.Text = ""
            Odczytanych.Refresh()
            DoOdczytania.Text = ""
            DoOdczytania.Refresh()

            ' After the analysis, memory is cleared again and the clock is set. The final test
            ' refreshes the Od* values, so the row shows the state after clearing and sync.
            Analiza_odczytanych_zdarzen()
            txtRekord.Text = "kasowanie zdarzeń"
            Me.Refresh()
            X_Kasowanie_Zdarzen_RAM()

            txtRekord.Text = "synchronizacja zegara"
            Me.Refresh()
            X_Ustaw_Czas()
            txtRekord.Text = "test urządzenia"
            Me.Refresh()
            X_Test_linii()


        End If

Koniec_Analizy:

        ' "EB" in Od1A plus no error flag gives OK. "EB" with the error flag set blanks the row as
        ' ERR. Any other reply sets only the Status cell to ERR.
        If Od1A = "EB" Then


            If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then

                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "OK"
                ' The date is printed as Od8A-Od7A-20Od6A, so Od6A is taken as a two-digit year
                ' after 2000.
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = Od8A & "-" & Od7A & "-" & "20" & Od6A
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A




                Dim IloscZajeta As Integer
                IloscZajeta = 0
                ' CInt rounds the division to the nearest whole number, with halves going to the
                ' even number.
                IloscZajeta = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)

                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = IloscZajeta
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(IloscZajeta)

                ' The fill level treats 8192 entries as 100 %, using integer division. For
                ' example, 4096 entries give 409600 \ 8192 = 50 %, and 100 entries give 1 %.
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = (IloscZajeta * 100) \ 8192 & " %"

                Dim Zapytanie0 As String
                ' The unit's gate row is reopened to stamp its Odczyt column with the time of this
                ' successful read.
                Zapytanie0 = _
                    "SELECT * FROM gate " & _
                    "WHERE [Num] LIKE '" & Ktora & "' "


                Dim cn0 As Connection = New Connection
                Dim rs0 As Recordset

                cn0.Open(string_bazy)
                rs0 = New Recordset

                rs0.ActiveConnection = cn0
                rs0.Open(Zapytanie0, cn0, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                Dim dataOdczytu As Date

                dataOdczytu = Date.Now

                ' Mid takes characters 1-10 and 12-16 of the current culture's date-time text.
                ' That gives date and hour:minute only when the culture writes a ten-character
                ' date, one space, then the time.
                rs0.Fields("Odczyt").Value = (Mid(dataOdczytu.ToString, 1, 10) & "   " & Mid(dataOdczytu.ToString, 12, 5))
                rs0.Update()


                rs0.Close()
                cn0.Close()
                Tabela_Kontrolery.Rows(Ktora).Cells("Odczyt").Value = (Mid(dataOdczytu.ToString, 1, 10) & "   " & Mid(dataOdczytu.ToString, 12, 5))



            Else
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""
            End If

        Else
            ' Here the date, time and count cells keep their earlier values.
            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
        End If

        Tabela_Kontrolery.Refresh()
            ' The progress boxes are emptied whatever the outcome.
            DoOdczytania.Text = ""
            DoOdczytania.Refresh()
            Odczytanych.Text = ""
            Odczytanych.Refresh()
            txtRekord.Text = ""
            txtRekord.Refresh()

    End Sub

    ''' <summary>
    ''' Walks the gate table from Num 0 upward, reading each unit until a Num has no single matching
    ''' row. Unlike Czytaj_wybrana, it updates the row's status right after the first test as well
    ''' as after the second.
    ''' </summary>
    Private Sub Czytaj_wszystkie()
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        ' The temporary file is checked once before the loop starts. Inside the loop it is deleted
        ' again for each unit, without that check.
        Kill(FolderPlikow & "\tmp.txt")
        Sleep(500)

        If My.Computer.FileSystem.FileExists(FolderPlikow & "\tmp.txt") Then
            MsgBox("Nie został usunięty plik tymczasowy", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' Ktora serves as the loop counter through the Sprawdz_nastepna and Koniec_Analizy labels.
        Ktora = 0
        Dim koniec_listy As String = "NIE"
Sprawdz_nastepna:
        Blad_Odczytu_Danych = "nie"
        Sleep(500)

        Dim Zapytanie As String
        ' The previous unit's row loses its yellow highlight before the current row gets it.
        If Ktora > 0 Then
            Tabela_Kontrolery.Rows(Ktora - 1).Selected = True
            Tabela_Kontrolery.Rows(Ktora - 1).DefaultCellStyle.BackColor = Color.White
            Tabela_Kontrolery.Rows(Ktora - 1).Selected = False
            Tabela_Kontrolery.Refresh()
        End If
        ' Once Ktora passes the last grid row these row accesses raise and are skipped, and the
        ' lookup below then ends the loop.
        Tabela_Kontrolery.Rows(Ktora).Selected = True
        Tabela_Kontrolery.Rows(Ktora).DefaultCellStyle.BackColor = Color.Yellow
        Tabela_Kontrolery.Rows(Ktora).Selected = False
        Tabela_Kontrolery.Refresh()

        PortBR = 1007
        AdresBR = "XX"
      
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()
        Odczytanych.Text = ""
        Odczytanych.Refresh()
        txtRekord.Text = ""
        txtRekord.Refresh()


        Zapytanie = _
                "SELECT * FROM gate " & _
                "WHERE [Num] LIKE '" & Ktora & "' "


        Dim cn As Connection = New Connection
        Dim rs As Recordset

        cn.Open(string_bazy)
        rs = New Recordset

        rs.ActiveConnection = cn
        rs.Open(Zapytanie, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
   
        ' With a static cursor RecordCount is exact, so zero rows (past the last unit) or more
        ' than one row both set the end flag, as does a recordset that didn't open.
        If rs.State = 1 AndAlso rs.RecordCount = 1 Then


            PortBR = rs.Fields("Port").Value
            AdresBR = rs.Fields("Adres").Value
            TypBR = rs.Fields("Typ").Value
            StatusBR = "A" & rs.Fields("Status").Value

            NazwaKontrolera = "x"
            NazwaGS0 = "x"
            NazwaGS1 = "x"
            NazwaGS2 = "x"
            NazwaGS3 = "x"
            NazwaGS4 = "x"
            NazwaGS5 = "x"
            NazwaGS6 = "x"
            NazwaGS7 = "x"
            RodzajGS = "x"

            NazwaKontrolera = rs.Fields("Nazwa").Value
            NazwaGS0 = rs.Fields("Ln0").Value
            NazwaGS1 = rs.Fields("Ln1").Value
            NazwaGS2 = rs.Fields("Ln2").Value
            NazwaGS3 = rs.Fields("Ln3").Value
            NazwaGS4 = rs.Fields("Ln4").Value
            NazwaGS5 = rs.Fields("Ln5").Value
            NazwaGS6 = rs.Fields("Ln6").Value
            NazwaGS7 = rs.Fields("Ln7").Value
            RodzajGS = rs.Fields("HI").Value
     
        Else
            koniec_listy = "TAK"

        End If

        rs.Close()
        cn.Close()

        ' The end of the list is detected only after the recordset and connection are closed, so
        ' the last lookup does not leave them open.
        If koniec_listy = "TAK" Then GoTo Odczytana_wszystkie
        Sleep(500)


        Kill(FolderPlikow & "\tmp.txt")
        Blad_Odczytu_Danych = "nie"
        ' In this loop, Koniec_Analizy does not touch Status, so a B unit keeps "B".
        If StatusBR = "AB" Then
            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "B"
            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
            Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""
            GoTo Koniec_Analizy
        End If

        txtRekord.Text = "test urządzenia"
        Me.Refresh()
        If TypBR = "E1" Or TypBR = "E2" Or TypBR = "E3" Or TypBR = "E4" Then

            X_Test_linii()

            ' Od1A is not cleared for each unit in this method, so the verdict rests on whatever
            ' X_Test_linii leaves in it.
            If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then

                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "OK"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = Od8A & "-" & Od7A & "-" & "20" & Od6A
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A


                Dim IloscZajeta As Integer
                IloscZajeta = 0
                IloscZajeta = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)

                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = IloscZajeta
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(IloscZajeta)

                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = (IloscZajeta * 100) \ 8192 & " %"


                ' The Odczyt stamp is written only here, after the first test, so it is written
                ' before the events are actually read.
                Dim Zapytanie0 As String
                Zapytanie0 = _
                    "SELECT * FROM gate " & _
                    "WHERE [Num] LIKE '" & Ktora & "' "


                Dim cn0 As Connection = New Connection
                Dim rs0 As Recordset

                cn0.Open(string_bazy)
                rs0 = New Recordset

                rs0.ActiveConnection = cn0
                rs0.Open(Zapytanie0, cn0, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                Dim dataOdczytu As Date

                dataOdczytu = Date.Now

                rs0.Fields("Odczyt").Value = (Mid(dataOdczytu.ToString, 1, 10) & "   " & Mid(dataOdczytu.ToString, 12, 5))
                rs0.Update()


                rs0.Close()
                cn0.Close()
                Tabela_Kontrolery.Rows(Ktora).Cells("Odczyt").Value = (Mid(dataOdczytu.ToString, 1, 10) & "   " & Mid(dataOdczytu.ToString, 12, 5))




            Else
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""
            End If

            ' After a failed first test the unit is left as marked above, and the loop moves on.
            If Blad_Odczytu_Danych = "tak" Then
                GoTo Koniec_Analizy
            End If

            DoOdczytania.Text = (Od12 * 256 * 256 + Od13 * 256 + Od14) / 16
            DoOdczytania.Refresh()
            If DoOdczytania.Text = "0" Then
                GoTo Koniec_Analizy
            End If
            txtRekord.Text = "czytanie zdarzeń"
            Me.Refresh()
            If DoOdczytania.Text = "" Or DoOdczytania.Text = "0" Then
                GoTo Oblicz_ilosc_zdarzen1
            End If
            X_Czytanie_linii_RAM()
            If Blad_Odczytu_Danych = "tak" Then
                ' A failed RAM read marks the row ERR, and that unit's memory is not cleared.
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                GoTo Koniec_Analizy
            End If

            X_Kasowanie_Zdarzen_RAM()
Oblicz_ilosc_zdarzen1:
            Odczytanych.Text = ""
            Odczytanych.Refresh()
            DoOdczytania.Text = ""
            DoOdczytania.Refresh()

            Analiza_odczytanych_zdarzen()

            txtRekord.Text = "kasowanie zdarzeń"
            Me.Refresh()
            X_Kasowanie_Zdarzen_RAM()

            txtRekord.Text = "synchronizacja zegara"
            Me.Refresh()
            X_Ustaw_Czas()
            txtRekord.Text = "test urządzenia"
            Me.Refresh()
            X_Test_linii()


            ' The second test's verdict overwrites the one written after the first test.
            If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then

                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "OK"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = Od8A & "-" & Od7A & "-" & "20" & Od6A
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                Dim IloscZajeta As Integer

                IloscZajeta = 0
                IloscZajeta = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)

                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = IloscZajeta
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(IloscZajeta)
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = (IloscZajeta * 100) \ 8192 & " %"
            Else
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""
            End If
        End If

' Every unit that is not the end of the list, skipped or not, comes here to advance to the next
' Num.
Koniec_Analizy:
        Tabela_Kontrolery.Refresh()
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()
        Ktora = Ktora + 1
        GoTo Sprawdz_nastepna

' When the list ends, Ktora has run one past the last unit. The click handler then resets it to
' 999.
Odczytana_wszystkie:
        For a = 0 To Tabela_Kontrolery.RowCount - 1
            Tabela_Kontrolery.Rows(a).DefaultCellStyle.BackColor = Color.White
        Next

        DoOdczytania.Text = ""
        DoOdczytania.Refresh()
        Odczytanych.Text = ""
        Odczytanych.Refresh()
        txtRekord.Text = ""
        txtRekord.Refresh()

    End Sub

    ''' <summary>
    ''' Same mode switch as the read button, but it runs the check routines. It ends with the same
    ''' reset, so either button returns to "all" mode afterwards.
    ''' </summary>
    Private Sub Klawisz_Sprawdz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Sprawdz.Click
        On Error Resume Next
        ' 999 runs the check over every unit. Any other value checks only the selected row.
        If Ktora = 999 Then
            Wpisz_nazwy_kontrolerow()
            Sprawdz_wszystkie()
        Else
            Sprawdz_wybrana()
            Tabela_Kontrolery.Rows(Ktora).Selected = True
            Tabela_Kontrolery.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Tabela_Kontrolery.Rows(Ktora).Selected = False
        End If


        For a = 0 To Tabela_Kontrolery.RowCount - 1
            Tabela_Kontrolery.Rows(a).DefaultCellStyle.BackColor = Color.White
        Next
        Tabela_Kontrolery.Refresh()
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj.Text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.Text = "Ustaw czas - wszystkie"
        Ktora = 999
        Tasma.Value = 0
    End Sub

End Class
