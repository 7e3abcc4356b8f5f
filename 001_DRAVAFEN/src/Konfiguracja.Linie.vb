' Handlers on a configuration form for the lines stored in the gate table. Clicking a grid row
' loads that line's record by its Num and opens a UDP client on its port. It then probes the line
' and reads the reply back from the shared Od fields to fill the row's status, date, time and
' device cells. The answered type code goes into TypBR, and Ktora holds the selected Num. Save,
' Set time and the device-specific controls all depend on those two values, so a row must be
' clicked first. Polecenie is set to "dodaj linie" only by the add button, and it switches Save
' from editing the selected row to appending a new one.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Tabela_Kontrolery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabela_Kontrolery.Click
        On Error Resume Next
        ' Clicking a row abandons any pending add, so a later Save edits this row instead of
        ' appending.
        Polecenie = "nic"
        ramka_2430.Visible = False
        Ktora = 999
        Tasma.Value = 0
        ' The grid stays disabled for the whole probe and the closing one-second pause, so a
        ' second click cannot start another load while this one is running.
        Tabela_Kontrolery.Enabled = False
        Tabela_Kontrolery.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Tabela_Kontrolery.RowsDefaultCellStyle.SelectionForeColor = Color.Black
        Tabela_Kontrolery.Refresh()
        '---------------------wyzeruj--------------------------------------------------------------'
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
        ' The reply fields are cleared before the probe. A line that does not answer then leaves
        ' Od1A empty and fails the "EB" test, instead of showing the previous line's reply.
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
        Od17A = ""
        Od18A = ""
        ' Ktora 999 is outside the 0 to 250 range that this handler and Set time accept, so it
        ' marks "no line selected". The "XX" and 1007 values remain in place if reading the record
        ' below fails.
        Ktora = 999
        AdresBR = "XX"
        PortBR = 1007
        NazwaBR = "XX"
        StatusBR = "XX"
        TypBR = "XX"
        '-------------------------------------------------------------------------------------------------------'
        Dim Status_10 As Integer = 0
        Nazwa0 = ""
        Nazwa1 = ""
        Nazwa2 = ""
        Nazwa3 = ""
        Nazwa4 = ""
        Nazwa5 = ""
        Nazwa6 = ""
        Nazwa7 = ""

        ramka_2430.Visible = False
        Me.Refresh()
        ' Under On Error Resume Next a cell that cannot be converted skips this assignment. Ktora
        ' then stays 999 and the whole load below is skipped.
        Ktora = Tabela_Kontrolery.CurrentRow.Cells("Linia").Value
        If Ktora >= 0 And Ktora <= 250 Then
            ' A stored status of "B" marks a blocked line. Save writes "B" back only while this
            ' box stays ticked.
            If Tabela_Kontrolery.CurrentRow.Cells("Status").Value = "B" Then
                Nazwa_urzadzenia.Text = Tabela_Kontrolery.CurrentRow.Cells("Nazwa").Value
                ch_Linia_zablokowana.Checked = True
            Else
                Nazwa_urzadzenia.Text = Tabela_Kontrolery.CurrentRow.Cells("Nazwa").Value
                ch_Linia_zablokowana.Checked = False
            End If


            Me.Refresh()
            Dim cnbaza As New ADODB.Connection
            cnbaza.Open(string_bazy)
            Dim rs As ADODB.Recordset
            ' LIKE without wildcards matches the Num text exactly, so Ktora 1 does not match Num 10.
            Dim ssa As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            rs = New ADODB.Recordset
            rs.ActiveConnection = cnbaza
            ' A static cursor with optimistic locking lets the handlers edit fields and call Update
            ' on the result.
            rs.Open(ssa, cnbaza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' These fields are read into the shared BR and Nazwa fields. When no row matches, each
            ' read fails and is skipped, so the reset values remain.
            PortBR = rs.Fields("Port").Value
            AdresBR = rs.Fields("Adres").Value
            NazwaBR = rs.Fields("Nazwa").Value
            TypBR = rs.Fields("Typ").Value
            Nazwa0 = rs.Fields("Ln0").Value
            Nazwa1 = rs.Fields("Ln1").Value
            Nazwa2 = rs.Fields("Ln2").Value
            Nazwa3 = rs.Fields("Ln3").Value
            Nazwa4 = rs.Fields("Ln4").Value
            Nazwa5 = rs.Fields("Ln5").Value
            Nazwa6 = rs.Fields("Ln6").Value
            Nazwa7 = rs.Fields("Ln7").Value
            Status_10 = rs.Fields("HI").Value
            rs.Close()
            rs = Nothing
            ' The name from the database replaces the grid text set above.
            Nazwa_urzadzenia.Text = NazwaBR
            Nazwa_urzadzenia.Refresh()
            ' "XX" fits none of the E1 to E4 codes. If no reply overwrites it, the type chain
            ' below ends in its Else branch and the row's cells are cleared.
            Od2A = "XX"
            txt_IP.Text = AdresBR
            txt_Port.Text = PortBR
            ' The previous socket is closed before a new one is bound to this line's port. This
            ' lets two lines that share a port be selected one after another.
            Client.Close()
            Client = New System.Net.Sockets.UdpClient(PortBR)
            ' The probe's answer is read afterwards from Od1A (link state), Od2A (type code), Od6A
            ' to Od10A (date and time) and the other Od fields.
            X_Test_linii()
            If Od1A = "EB" Then ' lina jest podłączona'
                Tabela_Kontrolery.CurrentRow.Cells("Status").Value = "OK"
                ' The grid date is built as Od8A-Od7A-20Od6A, so replies "05", "03" and "24" give
                ' "05-03-2024". The time is built as Od9A:Od10A.
                Tabela_Kontrolery.CurrentRow.Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
                Tabela_Kontrolery.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A
                Dim rs9 As ADODB.Recordset
                rs9 = New ADODB.Recordset
                rs9.ActiveConnection = cnbaza
                ' The same query is opened a second time, this time to write the answered type
                ' back. The first recordset was already closed after reading.
                rs9.Open(ssa, cnbaza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A line that answers has the answered type stored in Typ; a blocked line stays
                ' blocked until Save clears its box.
                If "A" & rs9.Fields("Status").Value <> "AB" Then rs9.Fields("Status").Value = ""
                rs9.Fields("Typ").Value = Od2A
                rs9.Update()
                rs9.Close()
            Else
                Tabela_Kontrolery.CurrentRow.Cells("Status").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Data").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Godzina").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = ""
            End If
            cnbaza.Close()
            Nazwa_urzadzenia.Text = NazwaBR
            Nazwa_urzadzenia.Refresh()

            ' TypBR is reset and then set only when the reply names E1 to E4. Save picks its
            ' branch from this value, and Set time refuses any other value.
            TypBR = "XX"
            Me.Refresh()
            If Od2A = "E1" Then
                TypBR = "E1"
                Dim Par1 As String
                Par1 = Od4A
                X_Sprawdz_parametry_uzytkownika()
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2410"
            ElseIf Od2A = "E2" Then
                TypBR = "E2"
                Dim Par4 As String
                Par4 = Od4A
                X_Sprawdz_parametry_uzytkownika()
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2420"
            ElseIf Od2A = "E3" Then
                TypBR = "E3"
                Dim ParE3 As String
                ParE3 = Od4A
                ' Save later takes Par1 to Par3 from characters 3-4, 5-6 and 7-8 of this text,
                ' which are Od3A, Od4A and Od5A when each part is two characters. For example,
                ' "E3123456-..." yields "12", "34" and "56".
                ramka_2430.Text = Od2A & Od3A & Od4A & Od5A & "-" & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A
                X_Sprawdz_parametry_uzytkownika()
                ramka_2430.Visible = True
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2430"
                ramka_przekazniki_2430.Visible = True
                ' The list is cleared before being filled with 1 to 5, so repeated clicks do not
                ' add duplicate entries.
                DS2430_czas_przek.Items.Clear()
                Dim sw As Integer
                For sw = 1 To 5
                    DS2430_czas_przek.Items.Add(sw)
                Next
                ' Par2 to Par5 here are the shared fields as they stand after
                ' X_Sprawdz_parametry_uzytkownika. "AA" ticks a box, which matches the "AA" that
                ' Save writes for a ticked box.
                DS2430_czas_przek.Text = Hex_Dec(Par2)
                If Par3 = "00" Then
                End If
                If Par4 = "AA" Then
                    DS2430_przekazniki.Checked = True
                Else
                    DS2430_przekazniki.Checked = False
                End If
                If Par5 = "AA" Then
                    DS2430_autoryz.Checked = True
                Else
                    DS2430_autoryz.Checked = False
                End If
            ElseIf Od2A = "E4" Then
                TypBR = "E4"
                Dim Par5 As String
                Par5 = Od4A
                ' Save cuts Par1 to Par3 out of this text for E4 too; the frame stays hidden.
                ramka_2430.Text = Od2A & Od3A & Od4A & Od5A & "-" & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A
                X_Sprawdz_parametry_uzytkownika()
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2440"

            Else
                Tabela_Kontrolery.CurrentRow.Cells("Status").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Data").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Godzina").Value = ""
                Tabela_Kontrolery.CurrentRow.Cells("Urzadzenie").Value = ""
            End If

        End If
        ' The progress bar is reset and the one-second pause runs before the grid is re-enabled,
        ' and this happens whether or not a line was loaded.
        Tasma.Value = 0
        Me.Refresh()
        Sleep(1000)
        Tabela_Kontrolery.Enabled = True

    End Sub

    Private Sub Klawisz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz.Click
        On Error Resume Next
        txt_IP.BackColor = Color.White
        Nazwa_urzadzenia.BackColor = Color.White
        Informacja.Visible = False


        ' Polecenie is "dodaj linie" only after the add button is pressed. Otherwise Save edits
        ' the record selected by Ktora.
        If Polecenie = "dodaj linie" Then
            If Len(Nazwa_urzadzenia.Text) = 0 Then
                MsgBox("Proszę wpisać nazwę linii.", vbCritical, "Zalvanix")
                Exit Sub
            End If
            If Len(txt_IP.Text) = 0 Then
                MsgBox("Proszę wpisać Adres IP", vbCritical, "Zalvanix")
                Exit Sub
            End If
            Dim cnbaza3 As New ADODB.Connection
            Dim sss As String = "SELECT * FROM gate ORDER By Lp"
            cnbaza3.Open(string_bazy)
            Dim rs3 As New ADODB.Recordset
            rs3.ActiveConnection = cnbaza3
            rs3.Open(sss, cnbaza3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim nnn As String
            ' The new Num is one above the Num of the last row in Lp order, or "0" for an empty
            ' table. If the last row has Num 4, the new row gets 5.
            nnn = "0"
            If rs3.RecordCount = 0 Then
                nnn = "0"
            Else
                rs3.MoveLast()
                nnn = rs3.Fields("Num").Value + 1
            End If
            rs3.AddNew()
            rs3.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
            rs3.Fields("Num").Value = nnn
            rs3.Fields("Adres").Value = txt_IP.Text
            rs3.Fields("Port").Value = txt_Port.Text
            rs3.Update()
            rs3.Close()
            cnbaza3.Close()
            Nazwa_urzadzenia.Text = ""
            Nazwa_urzadzenia.Refresh()
            Wpisz_nazwy_bramek()
        Else
            ' For edits, TypBR from the last row click chooses which fields are written. E3 and E4
            ' also store the parameters sliced from ramka_2430.Text.
            Tasma.Maximum = 10
            Tasma.Value = 0
            If TypBR = "E1" Then
                Dim cnbaza2 As New ADODB.Connection
                Dim rs2 As New ADODB.Recordset
                Dim ssa2 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                cnbaza2.Open(string_bazy)
                rs2.ActiveConnection = cnbaza2
                rs2.Open(ssa2, cnbaza2, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A closed recordset or no matching row stops the save before any field is
                ' written. Polecenie and the selection colour are then left as they were.
                If rs2.State = 0 OrElse rs2.EOF Then MsgBox("Linia nie została zapisana", vbCritical, "Zalvanix") : Exit Sub
                rs2.Fields("Adres").Value = txt_IP.Text
                rs2.Fields("Port").Value = txt_Port.Text
                rs2.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
                If ch_Linia_zablokowana.Checked = True Then
                    rs2.Fields("Status").Value = "B"
                Else
                    rs2.Fields("Status").Value = ""
                End If
                rs2.Update()
                rs2.Close()
                cnbaza2.Close()

            ElseIf TypBR = "E2" Then
                Dim cnbaza8 As New ADODB.Connection
                Dim rs8 As New ADODB.Recordset
                Dim ssa8 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                cnbaza8.Open(string_bazy)
                rs8.ActiveConnection = cnbaza8
                rs8.Open(ssa8, cnbaza8, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs8.State = 0 OrElse rs8.EOF Then MsgBox("Linia nie została zapisana", vbCritical, "Zalvanix") : Exit Sub
                rs8.Fields("Adres").Value = txt_IP.Text
                rs8.Fields("Port").Value = txt_Port.Text
                rs8.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
                If ch_Linia_zablokowana.Checked = True Then
                    rs8.Fields("Status").Value = "B"
                Else
                    rs8.Fields("Status").Value = ""
                End If
                rs8.Update()
                rs8.Close()
                cnbaza8.Close()

            ElseIf TypBR = "E3" Then
                Dim cnbaza5 As New ADODB.Connection
                Dim rs5 As New ADODB.Recordset
                Dim ssa5 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                cnbaza5.Open(string_bazy)
                rs5.ActiveConnection = cnbaza5
                rs5.Open(ssa5, cnbaza5, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs5.State = 0 OrElse rs5.EOF Then MsgBox("Linia nie została zapisana", vbCritical, "Zalvanix") : Exit Sub
                rs5.Fields("Adres").Value = txt_IP.Text
                rs5.Fields("Port").Value = txt_Port.Text
                rs5.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
                If ch_Linia_zablokowana.Checked = True Then
                    rs5.Fields("Status").Value = "B"
                Else
                    rs5.Fields("Status").Value = ""
                End If
                rs5.Fields("Typ").Value = "E3"
                ' These slices come from the frame text built when the row was loaded, so they
                ' store the parameters as the line last reported them, not the edited controls.
                rs5.Fields("Par1").Value = Mid(ramka_2430.Text, 3, 2)
                rs5.Fields("Par2").Value = Mid(ramka_2430.Text, 5, 2)
                rs5.Fields("Par3").Value = Mid(ramka_2430.Text, 7, 2)

                ' The Par fields are prepared before X_Wpisz_parametry_uzytkownika is called
                ' below. Par1 is the line number through Dec_Hex.
                Par1 = Dec_Hex(Ktora)
                Par2 = "00"
                If Len(DS2430_czas_przek.Text) > 0 Then
                    ' Adding 100 and keeping characters 2-3 pads the chosen value to two digits: 3
                    ' becomes 103 and then "03". This holds for values from 0 to 99.
                    Par2 = Mid(100 + CDec(DS2430_czas_przek.Text), 2, 2)
                End If
                Par3 = "00"
                Par4 = "00"
                If DS2430_przekazniki.Checked = True Then
                    Par4 = "AA"
                Else
                    Par4 = "00"
                End If
                Par5 = "00"
                If DS2430_autoryz.Checked = True Then
                    Par5 = "AA"
                Else
                    Par5 = "00"
                End If
                Par6 = "00"
                Par7 = "00"
                Par8 = "00"
                Par9 = "00"
                Par10 = "00"
                Par11 = "00"
                Par12 = "00"
                Par13 = "00"
                Par14 = "00"
                Par15 = "00"
                Par16 = "00"
                Par17 = "00"
                Par18 = "00"
                Par19 = "00"
                Par20 = "00"
                rs5.Update()
                rs5.Close()
                cnbaza5.Close()
                ' This runs after the database update, and only the E3 branch calls it.
                X_Wpisz_parametry_uzytkownika()
                ramka_2430.Visible = False
            ElseIf TypBR = "E4" Then
                Dim cnbaza4 As New ADODB.Connection
                Dim rs4 As New ADODB.Recordset
                Dim ssa4 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                cnbaza4.Open(string_bazy)
                rs4.ActiveConnection = cnbaza4
                rs4.Open(ssa4, cnbaza4, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs4.State = 0 OrElse rs4.EOF Then MsgBox("Linia nie została zapisana", vbCritical, "Zalvanix") : Exit Sub
                rs4.Fields("Adres").Value = txt_IP.Text
                rs4.Fields("Port").Value = txt_Port.Text
                rs4.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
                If ch_Linia_zablokowana.Checked = True Then
                    rs4.Fields("Status").Value = "B"
                Else
                    rs4.Fields("Status").Value = ""
                End If
                rs4.Fields("Typ").Value = "E4"
                rs4.Fields("Par1").Value = Mid(ramka_2430.Text, 3, 2)
                rs4.Fields("Par2").Value = Mid(ramka_2430.Text, 5, 2)
                rs4.Fields("Par3").Value = Mid(ramka_2430.Text, 7, 2)
                ' Unlike E3, this branch writes only the database and clears Par4.
                rs4.Fields("Par4").Value = ""
                rs4.Update()
                rs4.Close()
                cnbaza4.Close()

            Else
                ' Any other TypBR, including "XX" for a line that did not answer, saves only the
                ' name, address, port and blocked status.
                Dim cnbaza10 As New ADODB.Connection
                Dim rs10 As New ADODB.Recordset
                Dim ssa10 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                cnbaza10.Open(string_bazy)
                rs10.ActiveConnection = cnbaza10
                rs10.Open(ssa10, cnbaza10, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs10.State = 0 OrElse rs10.EOF Then MsgBox("Linia nie została zapisana", vbCritical, "Zalvanix") : Exit Sub
                rs10.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
                rs10.Fields("Adres").Value = txt_IP.Text
                rs10.Fields("Port").Value = txt_Port.Text
                If ch_Linia_zablokowana.Checked = True Then
                    rs10.Fields("Status").Value = "B"
                Else
                    rs10.Fields("Status").Value = ""
                End If
                rs10.Update()
                rs10.Close()
                cnbaza10.Close()
            End If
        End If

        Wpisz_nazwy_bramek()

        ' Clearing Polecenie makes the next Save an edit again. The white selection colour ends
        ' the yellow highlight set by the row click.
        Polecenie = "nic"
        ramka_2430.Visible = False
        Tabela_Kontrolery.RowsDefaultCellStyle.SelectionBackColor = Color.White
    End Sub

    Private Sub Klawisz_Dodaj_linie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Dodaj_linie.Click
        On Error Resume Next
        txt_IP.BackColor = Color.Yellow
        Nazwa_urzadzenia.BackColor = Color.Yellow
        ' Polecenie is set to "dodaj linie" only at the end, after the name and address boxes are
        ' cleared for input, so Save sees an empty form until the user types.
        Polecenie = "nic"
        txt_IP.Text = ""
        ramka_2430.Visible = False
        Nazwa_urzadzenia.Text = ""
        Me.Refresh()
        Me.Refresh()
        Informacja.Visible = True
        Informacja.Size = New Point(304, 524)
        Informacja.Location = New Point(528, 155)
        boxInformacja.Text = "Proszę:" & vbNewLine & _
         vbNewLine & _
         "  - wpisać nazwę " & vbNewLine & _
         vbNewLine & "  - wpisać adres IP" & vbNewLine & _
         vbNewLine & "  - nacisnąć klawisz Zapisz"
        Polecenie = "dodaj linie"
    End Sub

    Private Sub Klawisz_usun_linie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_linie.Click

        On Error Resume Next
        ramka_2430.Visible = False
        Dim N As Integer = 0
        ' Cancel leaves the table unchanged.
        N = MsgBox("Czy chcesz usunąc ostatnią linię", vbOKCancel, "Zalvanix")
        ' Only OK deletes.
        If N = vbOK Then
            Dim cnbaza4 As New ADODB.Connection
            Dim sss As String = "SELECT * FROM gate ORDER By Lp"
            cnbaza4.Open(string_bazy)
            Dim rs4 As New ADODB.Recordset
            rs4.ActiveConnection = cnbaza4
            rs4.Open(sss, cnbaza4, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The row removed is the last one in Lp order. Add numbers new rows from that same
            ' last row, so after deleting Num 4 the next add reuses Num 4. On an empty table,
            ' MoveLast and Delete fail, the errors are skipped, and nothing is removed.
            rs4.MoveLast()
            rs4.Delete()
            rs4.Close()
            cnbaza4.Close()
            Wpisz_nazwy_bramek()
        End If
    End Sub

    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        ' Ktora is 999 until a row with Num 0 to 250 is clicked, and again after a successful time
        ' set, so a line must be clicked before each set.
        If Ktora >= 0 And Ktora <= 250 Then
        Else
            MsgBox("Proszę wskazać linie", vbOKOnly + vbCritical, "Zalvanix")
            Exit Sub
        End If

        If TypBR = "E1" Or TypBR = "E2" Or TypBR = "E3" Or TypBR = "E4" Then
            X_Ustaw_Czas()
            ' The line is probed again after a short pause, so the grid shows the date and time
            ' the line reports after the set.
            Sleep(300)
            X_Test_linii()
            Tasma.Value = 0
        Else
            MsgBox("program nie obsługuje tego urządzenia", vbOKOnly + vbCritical, "Zalvanix")
        End If

        If Od1A = "EB" Then
            Tabela_Kontrolery.CurrentRow.Cells("Status").Value = "OK"
            Tabela_Kontrolery.CurrentRow.Cells("Data").Value = Od8A & "-" & Od7A & "-20" & Od6A
            Tabela_Kontrolery.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A
        Else
            Tabela_Kontrolery.CurrentRow.Cells("Status").Value = ""
            Tabela_Kontrolery.CurrentRow.Cells("Data").Value = ""
            Tabela_Kontrolery.CurrentRow.Cells("Godzina").Value = ""
            ' On failure Ktora is kept, so the user can press the button again without reselecting
            ' the row.
            Exit Sub
        End If

        ramka_2430.Visible = False
        Ktora = 999
    End Sub

    Private Sub Klawisz_Anuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Anuluj.Click
        On Error Resume Next
        txt_IP.BackColor = Color.White
        Nazwa_urzadzenia.BackColor = Color.White
        Informacja.Visible = False
        ' Cancel clears only the add mode and the input boxes. Ktora and TypBR keep the last
        ' clicked line, so a later Save still edits that line.
        Polecenie = "nic"
        Nazwa_urzadzenia.Text = ""
        Nazwa_urzadzenia.Refresh()
        txt_IP.Text = ""
        ramka_2430.Visible = False
        Tabela_Kontrolery.RowsDefaultCellStyle.SelectionBackColor = Color.White
    End Sub

End Class
