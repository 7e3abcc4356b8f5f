' Checks and sets the clocks of devices listed in the gate table of an ADO database, and shows
' each device's status, clock and event-buffer fill in the Tabela_Kontrolery grid. It works either
' on the one device whose Num is in the shared field Ktora or on every record in Lp order. Each
' pass copies the record's Port, Adres, Nazwa, Status and Typ into shared form fields, then calls
' X_Test_linii (after X_Ustaw_Czas when setting time). The grid update then reads the reply from
' the Od fields and Blad_Odczytu_Danych. Ktora = 999 selects the all-devices path, and the clock
' button returns the form to that mode when it finishes.
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Ports
Imports ADODB

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form
#Region "Sprawdzanie wybranych"

    ''' <summary>
    ''' Refreshes one grid row for the device whose Num equals Ktora. Ktora is used both in the
    ''' query and as the grid row index, so it relies on Num matching the row's position in the
    ''' grid.
    ''' </summary>
    Private Sub Sprawdz_wybrana()
        ' Any failing statement is skipped and execution goes on. For example, if no record
        ' matches, the field reads fail and PortBR and the other shared fields keep whatever the
        ' previous device left in them.
        On Error Resume Next
        ' Cleared before the device call, so the check after X_Test_linii sees only a flag set
        ' during this read.
        Blad_Odczytu_Danych = "nie"
        Dim ADOPolaczenie As ADODB.Connection
        Dim ADORs_bazy As ADODB.Recordset
        Dim Wybrany_kontroler As String

        'Utworzenie polaczenia. Zaloz polaczenie, aktywnego rekordu, rekordu, przypisz/wyslij zapytanie, zaladuj dane.
        Wybrany_kontroler = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        ADOPolaczenie = New ADODB.Connection
        ' string_bazy is a shared field holding the connection string. A new connection is opened
        ' and closed on every call.
        ADOPolaczenie.Open(string_bazy)
        ADORs_bazy = New ADODB.Recordset
        With ADORs_bazy
            .ActiveConnection = ADOPolaczenie
            ' LIKE without wildcards matches the Num text exactly, so "1" does not match "10".
            .Open(Wybrany_kontroler, ADOPolaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' These shared fields carry the selected device's settings to X_Test_linii, which
            ' takes no arguments.
            PortBR = .Fields("Port").Value
            AdresBR = .Fields("Adres").Value
            NazwaBR = .Fields("Nazwa").Value
            StatusBR = .Fields("Status").Value
            TypBR = .Fields("Typ").Value
            ' Clearing the reply fields first means a reply left over from an earlier device
            ' cannot pass the Od1A = "EB" check if this read returns nothing.
            Od1 = 0
            Od2 = 0
            Od3 = 0
            Od4 = 0
            Od5 = 0
            Od6 = 0
            Od7 = 0
            Od8 = 0
            Od9 = 0
            Od10 = 0
            Od11 = 0
            Od12 = 0
            Od13 = 0
            Od14 = 0
            Od15 = 0
            Od16 = 0
            Od1A = ""
            Od2A = ""
            Od3A = ""
            Od4A = ""
            Od5A = ""
            Od6A = ""
            Od7A = ""
            Od8A = ""
            Od9A = ""
            Od10A = ""
            Od11A = ""
            Od12A = ""
            Od13A = ""
            Od14A = ""
            Od15A = ""
            Od16A = ""

            ' Prefixing "A" turns the test into a string comparison that succeeds only when Status
            ' is exactly "B". Such a device is not contacted; its row shows "B" and its other
            ' cells are blanked.
            If "A" & .Fields("Status").Value = "AB" Then        'Interwencja. Wyjeci z "ERR"
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "B"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""

            Else
                ' Only types E1 to E4 are queried. For any other Typ the row is left unchanged.
                Select Case TypBR
                    Case "E1", "E2", "E3", "E4"
                        ' The result is judged only from the shared fields this call leaves
                        ' behind: Od1A, Blad_Odczytu_Danych and the numeric Od values.
                        X_Test_linii()
                        ' A row is "OK" only when the reply starts with "EB" and no read error was
                        ' flagged. Everything else, including an empty reply, falls to the ERR
                        ' branch.
                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "OK"
                            ' The text fields give day, month and two-digit year, e.g. Od8A =
                            ' "15", Od7A = "03", Od6A = "24" gives "15-03-2024". Time is
                            ' Od9A:Od10A, e.g. "09:41".
                            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
                            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                            '''''Zliczanie zdarzen w buforze i procent wypelnienia bufora.
                            Dim zdarzenia_kontroli, zdarzenia_pracy As Integer

                            zdarzenia_kontroli = 0
                            ' Three bytes form a 24-bit count that is divided by 16 and rounded by
                            ' CInt. For example Od12 = 0, Od13 = 2, Od14 = 0 gives 512 / 16 = 32.
                            ' The largest value, 1048575, times 100 still fits an Integer below.
                            zdarzenia_kontroli = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                            zdarzenia_pracy = 0
                            zdarzenia_pracy = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = zdarzenia_kontroli + zdarzenia_pracy

                            ' Od3A = "00" selects the small buffer. Only the first counter is
                            ' shown, as a share of 8192, so 4096 events shows "50 %".
                            If Od3A = "00" Then
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli)
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = CStr(zdarzenia_kontroli * 100 \ 8192) & " %"
                            Else
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli + zdarzenia_pracy)
                                ' Otherwise both counters are added and shown against 500000. For
                                ' example, 30000 + 20000 gives 50000 * 100 \ 500000 = "10 %".
                                ' Integer division truncates, so 4999 events shows "0 %".
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = CStr((zdarzenia_kontroli + zdarzenia_pracy) * 100 \ 500000) & " %"
                            End If
                        Else
                            ' On failure the status reads ERR and the date, time, count and fill
                            ' cells are blanked, so no stale values from an earlier check stay
                            ' visible.
                            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""

                        End If

                End Select

            End If
            ' The recordset is closed before its connection.
            .Close()
        End With
        ADOPolaczenie.Close()
    End Sub

#End Region
#Region "Sprawdzanie wszystkich"

    ''' <summary>
    ''' Walks every gate record in Lp order, refreshing grid row x for each. The grid must therefore
    ''' hold the same records in the same order, as Wpisz_nazwy_kontrolerow builds it from the
    ''' identical query.
    ''' </summary>
    Private Sub Sprawdz_wszystkie()
        On Error Resume Next
        Dim x As Integer
        Dim ADOPolaczenie As ADODB.Connection
        Dim ADORs_bazy As ADODB.Recordset
        Dim Instr_baza As String

        ' Reset once before the loop, not per record.
        Blad_Odczytu_Danych = "nie"
        Instr_baza = "SELECT * FROM gate ORDER By Lp"

        ADOPolaczenie = New ADODB.Connection
        ADOPolaczenie.Open(string_bazy)

        ADORs_bazy = New ADODB.Recordset
        With ADORs_bazy
            .ActiveConnection = ADOPolaczenie
            .Open(Instr_baza, ADOPolaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            x = 0   'Dla drukowania w wierszu z okreslonym nr LP, indeks komorki wiersza
            ' State 1 is adStateOpen. If the connection or the query failed under Resume Next, the
            ' recordset stays closed and the loop is skipped.
            Do While .State = 1 AndAlso Not .EOF
                ' The row is painted yellow and the grid refreshed so the user sees which device
                ' is being queried. The loop runs on the UI thread, so without Refresh nothing
                ' would repaint until the end.
                Tabela_Kontrolery.Rows(x).Selected = True
                Tabela_Kontrolery.Rows(x).DefaultCellStyle.BackColor = Color.Yellow
                Tabela_Kontrolery.Rows(x).Selected = False
                Tabela_Kontrolery.Refresh()
                ' Num is the line number sent to the recorder; x is its row in the grid.
                Ktora = .Fields("Num").Value
                PortBR = .Fields("Port").Value
                AdresBR = .Fields("Adres").Value
                NazwaBR = .Fields("Nazwa").Value
                StatusBR = .Fields("Status").Value
                TypBR = .Fields("Typ").Value

                ' As in the single-device check, replies are cleared so one device's data cannot
                ' carry over to the next.
                Od1 = 0
                Od2 = 0
                Od3 = 0
                Od4 = 0
                Od5 = 0
                Od6 = 0
                Od7 = 0
                Od8 = 0
                Od9 = 0
                Od10 = 0
                Od11 = 0
                Od12 = 0
                Od13 = 0
                Od14 = 0
                Od15 = 0
                Od16 = 0
                Od1A = ""
                Od2A = ""
                Od3A = ""
                Od4A = ""
                Od5A = ""
                Od6A = ""
                Od7A = ""
                Od8A = ""
                Od9A = ""
                Od10A = ""
                Od11A = ""
                Od12A = ""
                Od13A = ""
                Od14A = ""
                Od15A = ""
                Od16A = ""

                If "A" & .Fields("Status").Value = "AB" Then        'Interwencja. Wyjeci z "ERR"
                    Tabela_Kontrolery.Rows(x).Cells("Status").Value = "B"
                    Tabela_Kontrolery.Rows(x).Cells("Data").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = ""

                Else
                    Select Case TypBR
                        Case "E1", "E2", "E3", "E4"
                            X_Test_linii()
                            If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                                Tabela_Kontrolery.Rows(x).Cells("Status").Value = "OK"

                                Tabela_Kontrolery.Rows(x).Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
                                Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = Od9A & ":" & Od10A

                                '''''Zliczanie zdarzen w buforze i procent wypelnienia bufora.
                                Dim zdarzenia_kontroli, zdarzenia_pracy As Integer

                                zdarzenia_kontroli = 0
                                zdarzenia_kontroli = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                                zdarzenia_pracy = 0
                                zdarzenia_pracy = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                                Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = zdarzenia_kontroli + zdarzenia_pracy

                                If Od3A = "00" Then
                                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli)
                                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = CStr(zdarzenia_kontroli * 100 \ 8192) & " %"
                                Else
                                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli + zdarzenia_pracy)
                                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = CStr((zdarzenia_kontroli + zdarzenia_pracy) * 100 \ 500000) & " %"
                                End If
                            Else
                                Tabela_Kontrolery.Rows(x).Cells("Status").Value = "ERR"
                                Tabela_Kontrolery.Rows(x).Cells("Data").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = ""

                            End If
                    End Select

                End If
                ' The yellow marker is removed once this device's cells are written, before moving
                ' to the next record.
                Tabela_Kontrolery.Rows(x).DefaultCellStyle.BackColor = Color.White
                Tabela_Kontrolery.Refresh()
                ' x and the recordset advance together, so the grid row index always matches the
                ' record's position in the Lp order.
                x = x + 1
                .MoveNext()
            Loop
            .Close()
        End With

        ADOPolaczenie.Close()
    End Sub


#End Region

    ''' <summary>
    ''' Sets the clock on either the selected device or all of them, then puts the form back into
    ''' all-devices mode.
    ''' </summary>
    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        Dim x As Integer

        ' Ktora = 999 means no single row is selected. The grid is rebuilt from the database
        ' first, so row positions match the order Ustaw_czas_wszystkie walks.
        If Ktora = 999 Then
            Wpisz_nazwy_kontrolerow()
            Ustaw_czas_wszystkie()
        Else
            Ustaw_czas_wybrana()
            ' Ktora is used as the row index, the same assumption as in Ustaw_czas_wybrana.
            Tabela_Kontrolery.Rows(Ktora).Selected = True
            Tabela_Kontrolery.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Tabela_Kontrolery.Rows(Ktora).Selected = False
        End If

        ' Clears any highlight left from either path. For example, if a bulk pass stopped midway,
        ' one row could still be yellow.
        For x = 0 To Tabela_Kontrolery.RowCount - 1 Step 1
            Tabela_Kontrolery.Rows(x).DefaultCellStyle.BackColor = Color.White
        Next

        Tabela_Kontrolery.Refresh()
        ' The buttons are relabelled for all devices because Ktora is reset to 999 just below.
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj.Text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.Text = "Ustaw czas - wszystkie"
        Ktora = 999
        ' Tasma is zeroed together with the mode reset.
        Tasma.Value = 0

    End Sub

    ''' <summary>
    ''' Sets the clock of the device whose Num is Ktora, then reads it back and refreshes that grid
    ''' row the same way as Sprawdz_wybrana.
    ''' </summary>
    Private Sub Ustaw_czas_wybrana()
        On Error Resume Next
        Dim ADOPolaczenie As ADODB.Connection
        Dim ADORs_bazy As ADODB.Recordset
        Dim Wybrany_kontroler As String

        'Utworzenie polaczenia. Zaloz polaczenie, aktywnego rekordu, rekordu, przypisz/wyslij zapytanie, zaladuj dane.
        Wybrany_kontroler = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        Blad_Odczytu_Danych = "nie"

        ADOPolaczenie = New ADODB.Connection
        ADOPolaczenie.Open(string_bazy)
        ADORs_bazy = New ADODB.Recordset
        With ADORs_bazy
            .ActiveConnection = ADOPolaczenie
            .Open(Wybrany_kontroler, ADOPolaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            PortBR = .Fields("Port").Value
            AdresBR = .Fields("Adres").Value
            NazwaBR = .Fields("Nazwa").Value
            StatusBR = .Fields("Status").Value
            TypBR = .Fields("Typ").Value
            ' The eight Ln names are copied into shared fields as well. This is the only path here
            ' that loads them.
            Nazwa0 = .Fields("Ln0").Value
            Nazwa1 = .Fields("Ln1").Value
            Nazwa2 = .Fields("Ln2").Value
            Nazwa3 = .Fields("Ln3").Value
            Nazwa4 = .Fields("Ln4").Value
            Nazwa5 = .Fields("Ln5").Value
            Nazwa6 = .Fields("Ln6").Value
            Nazwa7 = .Fields("Ln7").Value
            Od1 = 0
            Od2 = 0
            Od3 = 0
            Od4 = 0
            Od5 = 0
            Od6 = 0
            Od7 = 0
            Od8 = 0
            Od9 = 0
            Od10 = 0
            Od11 = 0
            Od12 = 0
            Od13 = 0
            Od14 = 0
            Od15 = 0
            Od16 = 0
            Od1A = ""
            Od2A = ""
            Od3A = ""
            Od4A = ""
            Od5A = ""
            Od6A = ""
            Od7A = ""
            Od8A = ""
            Od9A = ""
            Od10A = ""
            Od11A = ""
            Od12A = ""
            Od13A = ""
            Od14A = ""
            Od15A = ""
            Od16A = ""

            If "A" & .Fields("Status").Value = "AB" Then        'Interwencja. Wyjeci z "ERR"
                Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "B"
                Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""

            Else
                Select Case TypBR
                    Case "E1", "E2", "E3", "E4"
                        ' Setting comes before the test read, so the date and time shown are what
                        ' the device reports after the clock was set.
                        X_Ustaw_Czas()
                        X_Test_linii()
                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "OK"
                            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
                            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                            '''''Zliczanie zdarzen w buforze i procent wypelnienia bufora.
                            Dim zdarzenia_kontroli, zdarzenia_pracy As Integer

                            zdarzenia_kontroli = 0
                            zdarzenia_kontroli = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                            zdarzenia_pracy = 0
                            zdarzenia_pracy = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = zdarzenia_kontroli + zdarzenia_pracy

                            If Od3A = "00" Then
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli)
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = CStr(zdarzenia_kontroli * 100 \ 8192) & " %"
                            Else
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli + zdarzenia_pracy)
                                Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = CStr((zdarzenia_kontroli + zdarzenia_pracy) * 100 \ 500000) & " %"
                            End If
                        Else
                            Tabela_Kontrolery.Rows(Ktora).Cells("Status").Value = "ERR"
                            Tabela_Kontrolery.Rows(Ktora).Cells("Data").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Godzina").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zdarzen").Value = ""
                            Tabela_Kontrolery.Rows(Ktora).Cells("Zajeta").Value = ""

                        End If


                End Select

            End If
            ' Clears the row's highlight here. The caller also resets every row afterwards.
            Tabela_Kontrolery.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Tabela_Kontrolery.Refresh()

            .Close()
        End With
        ADOPolaczenie.Close()

        ' Both references are dropped after closing, so the COM objects are released without
        ' waiting for the method to end.
        ADOPolaczenie = Nothing
        ADORs_bazy = Nothing

    End Sub

    ''' <summary>
    ''' Sets and then reads back the clock of every gate record in Lp order, writing into grid row
    ''' x. The reply fields are not cleared before each device here, unlike in Sprawdz_wszystkie.
    ''' </summary>
    Private Sub Ustaw_czas_wszystkie()
        On Error Resume Next
        Dim x As Integer
        Dim ADOPolaczenie As ADODB.Connection
        Dim ADORs_bazy As ADODB.Recordset
        Dim Instr_baza As String

        Instr_baza = "SELECT * FROM gate ORDER By Lp"

        ADOPolaczenie = New ADODB.Connection
        ADOPolaczenie.Open(string_bazy)

        ADORs_bazy = New ADODB.Recordset
        With ADORs_bazy
            .ActiveConnection = ADOPolaczenie
            .Open(Instr_baza, ADOPolaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            x = 0   'Dla drukowania w wierszu z okreslonym nr LP, indeks komorki wiersza
            Do While .State = 1 AndAlso Not .EOF

                Tabela_Kontrolery.Rows(x).Selected = True
                Tabela_Kontrolery.Rows(x).DefaultCellStyle.BackColor = Color.Yellow
                Tabela_Kontrolery.Rows(x).Selected = False
                Tabela_Kontrolery.Refresh()
                Ktora = .Fields("Num").Value
                PortBR = .Fields("Port").Value
                AdresBR = .Fields("Adres").Value
                NazwaBR = .Fields("Nazwa").Value
                StatusBR = .Fields("Status").Value
                TypBR = .Fields("Typ").Value
                ' Unlike Sprawdz_wszystkie, the error flag is reset for each record, so one
                ' device's failure does not mark the following devices as ERR.
                Blad_Odczytu_Danych = "nie"

                If "A" & .Fields("Status").Value = "AB" Then        'Interwencja. Wyjeci z "ERR"
                    Tabela_Kontrolery.Rows(x).Cells("Status").Value = "B"
                    Tabela_Kontrolery.Rows(x).Cells("Data").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = ""
                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = ""

                Else
                    Select Case TypBR
                        Case "E1", "E2", "E3", "E4"
                            ' Same order as the single-device path: set first, then read back for
                            ' the grid.
                            X_Ustaw_Czas()
                            X_Test_linii()
                            If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                                Tabela_Kontrolery.Rows(x).Cells("Status").Value = "OK"

                                Tabela_Kontrolery.Rows(x).Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
                                Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = Od9A & ":" & Od10A

                                '''''Zliczanie zdarzen w buforze i procent wypelnienia bufora.
                                Dim zdarzenia_kontroli, zdarzenia_pracy As Integer

                                zdarzenia_kontroli = 0
                                zdarzenia_kontroli = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                                zdarzenia_pracy = 0
                                zdarzenia_pracy = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                                Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = zdarzenia_kontroli + zdarzenia_pracy

                                If Od3A = "00" Then
                                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli)
                                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = CStr(zdarzenia_kontroli * 100 \ 8192) & " %"
                                Else
                                    Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = CStr(zdarzenia_kontroli + zdarzenia_pracy)
                                    Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = CStr((zdarzenia_kontroli + zdarzenia_pracy) * 100 \ 500000) & " %"
                                End If

                            Else
                                Tabela_Kontrolery.Rows(x).Cells("Status").Value = "ERR"
                                Tabela_Kontrolery.Rows(x).Cells("Data").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Godzina").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Zdarzen").Value = ""
                                Tabela_Kontrolery.Rows(x).Cells("Zajeta").Value = ""

                            End If

                    End Select

                End If
                ' Each row returns to white after its update, so at most one row is yellow at a
                ' time.
                Tabela_Kontrolery.Rows(x).DefaultCellStyle.BackColor = Color.White
                Tabela_Kontrolery.Refresh()

                x = x + 1
                .MoveNext()
            Loop
            .Close()
        End With

        ADOPolaczenie.Close()

    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        ' Set before Close so the flag is already "tak" when any closing handlers run.
        Wcisniety_Koniec = "tak"
        Me.Refresh()
        Me.Close()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the gate table in Lp order. Every bulk pass here depends on this row
    ''' order.
    ''' </summary>
    Private Sub Wpisz_nazwy_kontrolerow()
        On Error Resume Next
        Dim ADOPolaczenie As ADODB.Connection
        Dim ADORs_bazy As ADODB.Recordset
        Dim Instr_baza As String

        ' All rows are removed first, so rows for records no longer in the table disappear and
        ' none are duplicated.
        Tabela_Kontrolery.Rows.Clear()
        Instr_baza = "SELECT * FROM gate ORDER By Lp"

        ADOPolaczenie = New ADODB.Connection
        ADOPolaczenie.Open(string_bazy)

        ADORs_bazy = New ADODB.Recordset
        With ADORs_bazy
            .ActiveConnection = ADOPolaczenie
            .Open(Instr_baza, ADOPolaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While .State = 1 AndAlso Not .EOF
                ' Values are passed in column order: Num, Nazwa, Odczyt, Status. The grid's first
                ' four columns must be laid out in that order.
                Tabela_Kontrolery.Rows.Add(.Fields("Num").Value, .Fields("Nazwa").Value, .Fields("Odczyt").Value, .Fields("Status").Value)
                .MoveNext()
            Loop
            .Close()
        End With

        ADOPolaczenie.Close()
    End Sub

End Class
