' Loads the stored export settings into this configuration form, checks the card-number text file,
' and runs a single-record conversion test. Wpisz_ustawienia_exportu reads one row of the "export"
' table. It sets the option checkboxes and text boxes from that row, and it copies the raw stored
' codes into the test_ fields. The test button works through shared variables: it puts the sample
' record in Rekord_POBRANY, calls Przeksztalcanie_rekordu, and shows whatever that leaves in
' Rekord_ZAPISYWANY. Every routine runs under On Error Resume Next, so a failing step is skipped
' and the rest still run.
Imports System.IO
Imports ADODB

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Wpisz_ustawienia_exportu()
        ' With Resume Next, a field that is missing or null leaves its control unchanged. If the
        ' connection or table cannot be opened, every later read fails and the form keeps its
        ' earlier values.
        On Error Resume Next
        Dim conn As New ADODB.Connection
        conn.Open(string_bazy)
        Dim rs As New ADODB.Recordset
        rs.ActiveConnection = conn
        ' The table is opened by name and only the current row is read, so the export settings are
        ' stored as a single record.
        rs.Open("export", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        txt_scieszka.Text = rs.Fields("scieszka").Value
        ' Only "P" selects the single-file option. Any other value selects separate files, and so
        ' does a value that cannot be compared, because the error resumes into the next line.
        If rs.Fields("plik").Value = "P" Then
            ch_jeden_plik.Checked = True
            ch_oddzielne_pliki.Checked = False
        Else
            ch_oddzielne_pliki.Checked = True
            ch_jeden_plik.Checked = False
        End If
        ' Only the exact string "0" turns the separator off. Every other stored value turns it on.
        If rs.Fields("separator").Value = "0" Then
            ch_separator.Checked = False
        Else
            ch_separator.Checked = True
        End If
        txt_separator.Text = rs.Fields("separator_text").Value
        txt_naglowek.Text = rs.Fields("naglowek").Value
        kolejnosc_rejestrator.Text = rs.Fields("rejestrator_kol").Value
        ' Codes "1" to "4" check the matching box. Any other code checks none and leaves the boxes
        ' as they were.
        If rs.Fields("rejestrator").Value = "1" Then
            ch_rejestrator_1.Checked = True
        Else
            If rs.Fields("rejestrator").Value = "2" Then
                ch_rejestrator_2.Checked = True
            Else
                If rs.Fields("rejestrator").Value = "3" Then
                    ch_rejestrator_3.Checked = True
                Else
                    If rs.Fields("rejestrator").Value = "4" Then
                        ch_rejestrator_4.Checked = True
                    End If
                End If
            End If
        End If
        kolejnosc_karta.Text = rs.Fields("karta_kol").Value
        If rs.Fields("karta").Value = "1" Then
            ch_karta_1.Checked = True
        Else
            If rs.Fields("karta").Value = "2" Then
                ch_karta_2.Checked = True
            Else
                If rs.Fields("karta").Value = "3" Then
                    ch_karta_2.Checked = True
                End If
            End If
        End If
        kolejnosc_data.Text = rs.Fields("data_kol").Value
        ' The date format code runs from "1" to "5". Unknown codes leave the date boxes untouched.
        If rs.Fields("data").Value = "1" Then
            ch_data_1.Checked = True
        Else
            If rs.Fields("data").Value = "2" Then
                ch_data_2.Checked = True
            Else
                If rs.Fields("data").Value = "3" Then
                    ch_data_3.Checked = True
                Else
                    If rs.Fields("data").Value = "4" Then
                        ch_data_4.Checked = True
                    Else
                        If rs.Fields("data").Value = "5" Then
                            ch_data_5.Checked = True
                        End If
                    End If
                End If
            End If
        End If
        kolejnosc_czas.Text = rs.Fields("czas_kol").Value
        ' The time code accepts only "1" or "2".
        If rs.Fields("czas").Value = "1" Then
            ch_czas_1.Checked = True
        Else
            If rs.Fields("czas").Value = "2" Then
                ch_czas_2.Checked = True
            End If
        End If
        kolejnosc_zdarzenie.Text = rs.Fields("zdarzenie_kol").Value
        txt_wejscie.Text = rs.Fields("zdarzenie_wej").Value
        txt_wyjscie.Text = rs.Fields("zdarzenie_wyj").Value
        txt_wejscie_S.Text = rs.Fields("zdarzenie_wejS").Value
        txt_wyjscie_S.Text = rs.Fields("zdarzenie_wyjS").Value
        txt_zakonczenie.Text = rs.Fields("zakonczenie").Value

        'testy 
        test_scieszka.Text = rs.Fields("scieszka").Value
        ' These test fields show the raw codes as stored, such as "0" for the separator flag, not
        ' the checkbox state.
        test_czy_separator.Text = rs.Fields("separator").Value
        test_separator.Text = rs.Fields("separator_text").Value
        test_naglowek.Text = rs.Fields("naglowek").Value
        test_kolejnosc_rejestrator.Text = rs.Fields("rejestrator_kol").Value
        test_rejestrator.Text = rs.Fields("rejestrator").Value
        test_kolejnosc_karta.Text = rs.Fields("karta_kol").Value
        test_karta.Text = rs.Fields("karta").Value
        test_kolejnosc_data.Text = rs.Fields("data_kol").Value
        test_data.Text = rs.Fields("data").Value
        test_kolejnosc_czas.Text = rs.Fields("czas_kol").Value
        test_czas.Text = rs.Fields("czas").Value
        test_kolejnosc_zdarzenie.Text = rs.Fields("zdarzenie_kol").Value
        test_wejscie.Text = rs.Fields("zdarzenie_wej").Value
        test_wyjscie.Text = rs.Fields("zdarzenie_wyj").Value
        test_wej_sluzbowe.Text = rs.Fields("zdarzenie_wejS").Value
        test_wyj_sluzbowe.Text = rs.Fields("zdarzenie_wyjS").Value
        test_zakonczenie.Text = rs.Fields("zakonczenie").Value
        rs.Close()
        conn.Close()
    End Sub
    Private Sub Klawisz_sprawdzanie_karty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_sprawdzanie_karty.Click
        On Error Resume Next
        If My.Computer.FileSystem.FileExists("C:\Zalvanix\karty.txt") = False Then
            MsgBox("Brak pliku C:\Zalvanix\karty", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
            Exit Sub
        End If
        ' Input reads only the first comma-delimited value of the file. If that value equals the
        ' fixed sample string, the message says the file still holds only the template record.
        FileOpen(1, "C:\Zalvanix\karty.txt", OpenMode.Input)
        Dim wiersz As String = ""
        Input(1, wiersz)
        FileClose(1)
        If wiersz = "12345678 ABCDEFGHIJK" Then
            MsgBox("Plik C:\Zalvanix\karty.txt zawiera rekord wzorcowy." + Chr(13) + Chr(10) + "Proszę wpisać numery kart oraz kod pracownika w programie kadrowo-płacowym, który będzie importował dane." + Chr(13) + Chr(10) + "Jeżeli dane nie będą przekształacane może być wpisany tylko numer karty.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Zalvanix")
            Exit Sub
        End If
        Dim Znak As String
        Dim B, nr_wiersza As Integer
        Dim numer As String
        Err.Clear()
        ' Opening the file a second time, under another file number, restarts reading from the
        ' top, so the first line is validated too.
        FileOpen(6, "C:\Zalvanix\karty.txt", OpenMode.Input)
        If Err.Number <> 0 Then
            MsgBox("Nie można odczytać pliku C:\Zalvanix\karty.txt", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        nr_wiersza = 0
        ' The loop ends at the first line whose first 8 characters are fewer than 8. That happens
        ' on a short or empty line, or at end of file, where the failed Input leaves wiersz empty.
        Do While 0 = 0
            wiersz = ""
            Input(6, wiersz)
            numer = Mid(wiersz, 1, 8)
            ' The counter is 1-based and goes up before validation, so a bad third line is
            ' reported as "Karta 3".
            nr_wiersza = nr_wiersza + 1
            If Len(numer) = 8 Then
                B = 1
                Do While B < 9
                    Znak = Mid(numer, B, 1)
                    ' Each of the first 8 characters must be a digit or an uppercase A–F. For
                    ' example, "00A1F3B2" passes, but "00a1F3B2" fails at its third character.
                    If Znak = "0" Or Znak = "1" Or Znak = "2" Or Znak = "3" Or Znak = "4" Or Znak = "5" Or Znak = "6" Or Znak = "7" Or Znak = "8" Or Znak = "9" Or Znak = "A" Or Znak = "B" Or Znak = "C" Or Znak = "D" Or Znak = "E" Or Znak = "F" Then
                    Else
                        MsgBox("Karta " + CStr(nr_wiersza) + " - niedozwolony znak")
                        FileClose(6)
                        Exit Sub
                    End If
                    B = B + 1
                Loop
            Else
                Exit Do
            End If
        Loop
        FileClose(6)
        MsgBox("plik został sprawdzony", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Zalvanix")
    End Sub
    Private Sub Klawisz_przeksztalcanie_rekord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_przeksztalcanie_rekord.Click
        On Error Resume Next
        ' Creates the directory named by the stored export path before the conversion runs.
        If My.Computer.FileSystem.DirectoryExists(test_scieszka.Text) = False Then My.Computer.FileSystem.CreateDirectory(test_scieszka.Text)
        ' The sample record reaches the conversion, and its result comes back, only through the
        ' shared variables Rekord_POBRANY and Rekord_ZAPISYWANY.
        Rekord_POBRANY = test_rekord.Text
        Przeksztalcanie_rekordu()
        test_przeksztalcony.Text = Rekord_ZAPISYWANY
    End Sub
End Class
