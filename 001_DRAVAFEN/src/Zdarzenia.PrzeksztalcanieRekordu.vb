' Turns one fixed-position record in Rekord_POBRANY into an output line in Rekord_ZAPISYWANY, with
' a layout set by the text of the form's test_* boxes. Five fields are cut from fixed character
' positions and each is reshaped by its own mode box. The card field can instead be replaced by a
' lookup in karty.txt under FolderPlikow. The fields are then written in slot order 1 to 5,
' between the test_naglowek header and the test_zakonczenie ending. Both records and the PRZE_*
' parts are declared outside this method, so the caller sets Rekord_POBRANY first and reads
' Rekord_ZAPISYWANY afterwards.
Imports ADODB
Imports System.Data.OleDb
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the output in two phases: first each PRZE_* part is filled from the input record,
    ''' then the parts are joined in slot order. A mode box holding any value not tested below
    ''' leaves its part empty.
    ''' </summary>
    Private Sub Przeksztalcanie_rekordu()
        ' Any runtime error skips only the failing statement and the method carries on. A failed
        ' assignment therefore leaves its part at the empty value set just below, and a failed
        ' read in the card lookup ends that lookup.
        On Error Resume Next
        ' Clearing every part first stops values from the previous record from leaking into this
        ' one when a mode is not matched or a statement fails.
        Rekord_ZAPISYWANY = ""
        PRZE_rejestrator = ""
        PRZE_karta = ""
        PRZE_data = ""
        PRZE_czas = ""
        PRZE_zdarzenie = ""

        ' Characters 9 and 10 feed the first field. Mode 1 copies them unchanged, and the other
        ' modes use the value Hex_Dec returns for them, plus one.
        If test_rejestrator.Text = "1" Then
            PRZE_rejestrator = Mid(Rekord_POBRANY, 9, 2)
        ElseIf test_rejestrator.Text = "2" Then
            PRZE_rejestrator = Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1
        ElseIf test_rejestrator.Text = "3" Then
            ' Adding 100 and dropping the first character pads to two digits. For example, a
            ' Hex_Dec value of 4 gives 5, then 105, then "05".
            PRZE_rejestrator = Mid(100 + (Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1), 2)
        ElseIf test_rejestrator.Text = "4" Then
            ' Same idea with 1000 for three digits: a Hex_Dec value of 6 gives 7, then 1007, then
            ' "007".
            PRZE_rejestrator = Mid(1000 + (Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1), 2)
        End If

        ' The card field is characters 13 to 20. Mode 1 copies it as is, and mode 2 swaps it for a
        ' name looked up in karty.txt.
        If test_karta.Text = "1" Then
            PRZE_karta = Mid(Rekord_POBRANY, 13, 8)
        ElseIf test_karta.Text = "2" Then

            Dim karta_z_rekordu, dane As String
            karta_z_rekordu = Mid(Rekord_POBRANY, 13, 8)
            ' Uses the fixed file number 2, which FileClose below releases, so the next call can
            ' open it again. If the open fails, the following reads fail too and the loop ends at
            ' once.
            FileOpen(2, FolderPlikow & "\karty.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            Do
                ' Resetting before each read matters: at end of file Input fails, so dane stays
                ' empty and the length test ends the loop instead of reusing the previous item.
                dane = ""
                ' Input reads one delimited item per call, so each item in the file is one card
                ' entry.
                Input(2, dane)
                ' An empty or short item ends the search. When no item matches, PRZE_karta stays
                ' empty rather than falling back to the raw number.
                If Len(dane) < 8 Then       'koniec pliku - brak danych do porownania
                    Exit Do
                End If
                ' Only the first eight characters of an item are compared, and the first match
                ' wins, so later duplicates are never used.
                If Mid(dane, 1, 8) = karta_z_rekordu Then
                    ' The text from character 10 onward is used, skipping the one character at
                    ' position 9 between the number and the name. For example, "0000ABCD;John"
                    ' yields "John".
                    PRZE_karta = Mid(dane, 10)
                    Exit Do
                End If

            Loop
            FileClose(2)
        End If


        ' The date field is characters 27 to 32, handled as three two-character pairs. If these
        ' are "240315", mode 1 gives "240315", mode 2 gives "20240315", mode 3 gives "15/03/24",
        ' mode 4 gives "150324" and mode 5 gives "15032024".
        If test_data.Text = "1" Then
            PRZE_data = Mid(Rekord_POBRANY, 27, 6)
        ElseIf test_data.Text = "2" Then
            PRZE_data = "20" & Mid(Rekord_POBRANY, 27, 6)
        ElseIf test_data.Text = "3" Then
            ' Modes 3 to 5 reverse the pair order, putting characters 31 and 32 first and 27 and
            ' 28 last.
            PRZE_data = Mid(Rekord_POBRANY, 31, 2) & "/" & Mid(Rekord_POBRANY, 29, 2) & "/" & Mid(Rekord_POBRANY, 27, 2)
        ElseIf test_data.Text = "4" Then
            PRZE_data = Mid(Rekord_POBRANY, 31, 2) & Mid(Rekord_POBRANY, 29, 2) & Mid(Rekord_POBRANY, 27, 2)
        ElseIf test_data.Text = "5" Then
            PRZE_data = Mid(Rekord_POBRANY, 31, 2) & Mid(Rekord_POBRANY, 29, 2) & "20" & Mid(Rekord_POBRANY, 27, 2)
        End If

        ' The time field is characters 33 to 36. Mode 2 splits it into pairs, so "0742" becomes
        ' "07:42".
        If test_czas.Text = "1" Then
            PRZE_czas = Mid(Rekord_POBRANY, 33, 4)
        ElseIf test_czas.Text = "2" Then
            PRZE_czas = Mid(Rekord_POBRANY, 33, 2) & ":" & Mid(Rekord_POBRANY, 35, 2)
        End If

        ' The two-character code at 39 and 40 selects the label text typed in one of four boxes.
        ' Any other code leaves the event empty, but its slot and separator are still written.
        If Mid(Rekord_POBRANY, 39, 2) = "01" Then
            PRZE_zdarzenie = test_wejscie.Text
        ElseIf Mid(Rekord_POBRANY, 39, 2) = "00" Then
            PRZE_zdarzenie = test_wyjscie.Text
        ElseIf Mid(Rekord_POBRANY, 39, 2) = "21" Then
            PRZE_zdarzenie = test_wej_sluzbowe.Text
        ElseIf Mid(Rekord_POBRANY, 39, 2) = "20" Then
            PRZE_zdarzenie = test_wyj_sluzbowe.Text
        End If

        ' The header is always written first, even when every part is empty.
        Rekord_ZAPISYWANY = test_naglowek.Text



        ' Each of the five blocks fills one slot, 1 to 5 in turn, by taking the first field, in
        ' the order register, card, date, time, event, whose order box holds that slot number. If
        ' two fields share a number, only the earlier one in that order is written. A field whose
        ' number is outside 1 to 5 is left out.
        If test_kolejnosc_rejestrator.Text = "1" Then
            ' Separator rule, repeated for every field: "0" adds nothing, "1" with an empty
            ' test_separator adds a single space, and "1" with text adds that text. Any other
            ' value in test_czy_separator drops the field itself.
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & test_separator.Text
            End If
        ElseIf test_kolejnosc_karta.Text = "1" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & test_separator.Text
            End If
        ElseIf test_kolejnosc_data.Text = "1" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & test_separator.Text
            End If
        ElseIf test_kolejnosc_czas.Text = "1" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & test_separator.Text
            End If
        ElseIf test_kolejnosc_zdarzenie.Text = "1" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & test_separator.Text
            End If
        End If

        ' Slot 2, using the same first-match rule and separator handling as slot 1.
        If test_kolejnosc_rejestrator.Text = "2" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & test_separator.Text
            End If
        ElseIf test_kolejnosc_karta.Text = "2" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & test_separator.Text
            End If
        ElseIf test_kolejnosc_data.Text = "2" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & test_separator.Text
            End If
        ElseIf test_kolejnosc_czas.Text = "2" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & test_separator.Text
            End If
        ElseIf test_kolejnosc_zdarzenie.Text = "2" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & test_separator.Text
            End If
        End If

        ' Slot 3. An empty slot number simply adds nothing, so a gap in the numbering does not
        ' shift the other fields.
        If test_kolejnosc_rejestrator.Text = "3" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & test_separator.Text
            End If
        ElseIf test_kolejnosc_karta.Text = "3" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & test_separator.Text
            End If
        ElseIf test_kolejnosc_data.Text = "3" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & test_separator.Text
            End If
        ElseIf test_kolejnosc_czas.Text = "3" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & test_separator.Text
            End If
        ElseIf test_kolejnosc_zdarzenie.Text = "3" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & test_separator.Text
            End If
        End If

        ' Slot 4, using the same rules as the earlier slots.
        If test_kolejnosc_rejestrator.Text = "4" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & test_separator.Text
            End If
        ElseIf test_kolejnosc_karta.Text = "4" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & test_separator.Text
            End If
        ElseIf test_kolejnosc_data.Text = "4" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & test_separator.Text
            End If
        ElseIf test_kolejnosc_czas.Text = "4" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & test_separator.Text
            End If
        ElseIf test_kolejnosc_zdarzenie.Text = "4" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & test_separator.Text
            End If
        End If

        ' Slot 5 is the last one checked, so at most five fields reach the output.
        If test_kolejnosc_rejestrator.Text = "5" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_rejestrator & test_separator.Text
            End If
        ElseIf test_kolejnosc_karta.Text = "5" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_karta & test_separator.Text
            End If
        ElseIf test_kolejnosc_data.Text = "5" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_data & test_separator.Text
            End If
        ElseIf test_kolejnosc_czas.Text = "5" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_czas & test_separator.Text
            End If
        ElseIf test_kolejnosc_zdarzenie.Text = "5" Then
            If test_czy_separator.Text = "0" Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & " "
            ElseIf test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then
                Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & PRZE_zdarzenie & test_separator.Text
            End If
        End If

        ' The ending text closes the line. For example, with header "#", ending ";", separator "1"
        ' with ",", register as slot 1 holding "05" and time as slot 2 holding "07:42", the result
        ' is "#05,07:42,;".
        Rekord_ZAPISYWANY = Rekord_ZAPISYWANY & test_zakonczenie.Text

    End Sub

End Class
