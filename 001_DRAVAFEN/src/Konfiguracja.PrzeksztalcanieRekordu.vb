' Turns one fixed-position text record held in Rekord_POBRANY into an output line in
' Rekord_ZAPISYWANY, shaped by the settings typed into this form's test_ boxes.
' Przeksztalcanie_rekordu first cuts five fields out of the input by character position, converts
' each according to its option box and stores them in the shared PRZE_ fields. It then joins them
' in the order set by the five test_kolejnosc_ boxes, between the header text and the trailing
' text, adding the configured separator after each field. Rekord_POBRANY must be set before the
' call, and the result is read from Rekord_ZAPISYWANY afterwards.
Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Data.DataSet
Imports System.Data.SqlClient
Imports System.IO.Ports

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Rekord_POBRANY and the form's option boxes and writes the PRZE_ fields and
    ''' Rekord_ZAPISYWANY. It returns nothing and passes no error back to its caller.
    ''' </summary>
    Private Sub Przeksztalcanie_rekordu()
        ' Any statement that fails is skipped and execution goes on with the next one. A short
        ' record or a missing file therefore yields empty or partial fields rather than an
        ' exception. The card lookup below also relies on this to stop at the end of the file.
        On Error Resume Next
        ' Clearing the shared fields first means a field whose option box matches none of the
        ' listed values stays empty. It does not keep the value left over from the previously
        ' converted record.
        Rekord_ZAPISYWANY = ""
        PRZE_rejestrator = "" : PRZE_karta = "" : PRZE_data = "" : PRZE_czas = "" : PRZE_zdarzenie = ""

        ' Creates the folder named in test_scieszka when it does not exist; nothing else in this
        ' method refers to it.
        If My.Computer.FileSystem.DirectoryExists(test_scieszka.Text) = False Then
            My.Computer.FileSystem.CreateDirectory(test_scieszka.Text)
        End If

        ' The registrar number comes from characters 9-10. Option 1 copies them unchanged; options
        ' 2-4 pass them to Hex_Dec and add one.
        If test_rejestrator.Text = "1" Then PRZE_rejestrator = Mid(Rekord_POBRANY, 9, 2)
        ' Option 2 keeps the plain sum with no padding, so a Hex_Dec result of 4 gives 5.
        If test_rejestrator.Text = "2" Then PRZE_rejestrator = Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1
        ' Adding 100 and dropping the first digit pads the value to two digits: a Hex_Dec result
        ' of 4 gives 5, then 105, then "05". A sum of 100 or more loses its hundreds, so a result
        ' of 149 gives 150 and then "50".
        If test_rejestrator.Text = "3" Then PRZE_rejestrator = Mid(100 + (Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1), 2) 'Dodanie 100 i obcięcie cyfry setek
        ' The same trick for three digits: a Hex_Dec result of 4 gives 5, then 1005, then "005".
        If test_rejestrator.Text = "4" Then PRZE_rejestrator = Mid(1000 + (Hex_Dec(Mid(Rekord_POBRANY, 9, 2)) + 1), 2) 'Dodanie 1000 i obcięcie cyfry tysięcy

        ' The card number is characters 13-20, eight characters, copied unchanged.
        If test_karta.Text = "1" Then PRZE_karta = Mid(Rekord_POBRANY, 13, 8)
        If test_karta.Text = "2" Then 'Numer karty z zamiany cech. karty otrzymywany jest z rekordu lub z generatora losowego, np. do parkingu, a następnie wyszukiwany w pliku z kartami
            Dim dane As String
            Dim karta As String = ""
            ' The lookup key is the same eight characters that option 1 would output.
            karta = Mid(Rekord_POBRANY, 13, 8)
            ' karty.txt in FolderPlikow is read under file number 2, so that number must not be
            ' open elsewhere while this runs.
            FileOpen(2, FolderPlikow & "\" & "karty.txt", OpenMode.Input)
            Do
                ' Reset before each read. When Input fails at end of file the error is skipped,
                ' dane stays empty and the length check ends the loop. Without the reset, a last
                ' entry of eight or more non-matching characters would be tested again on every
                ' pass and the loop would never end.
                dane = ""
                ' Input reads one comma- or line-delimited field, so an entry that contains a
                ' comma is split across two reads.
                Input(2, dane)
                ' The first field shorter than eight characters, such as a blank line, ends the
                ' search and leaves PRZE_karta empty.
                If Len(dane) < 8 Then Exit Do
                ' An entry matches when its first eight characters equal the key. Everything from
                ' character 10 onward becomes the output card, so character 9 is dropped. Only the
                ' first matching entry is used.
                If Mid(dane, 1, 8) = karta Then
                    PRZE_karta = Mid(dane, 10)
                    Exit Do
                End If
            Loop
            FileClose(2)
        End If

        ' The date comes from characters 27-32, handled as three two-character groups. Option 1
        ' copies them unchanged and option 2 puts "20" in front.
        If test_data.Text = "1" Then PRZE_data = Mid(Rekord_POBRANY, 27, 6)
        If test_data.Text = "2" Then PRZE_data = "20" + Mid(Rekord_POBRANY, 27, 6)
        ' Options 3-5 reverse the groups. If characters 27-32 are "aabbcc", option 3 gives
        ' "cc/bb/aa", option 4 gives "ccbbaa" and option 5 gives "ccbb20aa".
        If test_data.Text = "3" Then PRZE_data = Mid(Rekord_POBRANY, 31, 2) + "/" + Mid(Rekord_POBRANY, 29, 2) + "/" + Mid(Rekord_POBRANY, 27, 2)
        If test_data.Text = "4" Then PRZE_data = Mid(Rekord_POBRANY, 31, 2) + Mid(Rekord_POBRANY, 29, 2) + Mid(Rekord_POBRANY, 27, 2)
        If test_data.Text = "5" Then PRZE_data = Mid(Rekord_POBRANY, 31, 2) + Mid(Rekord_POBRANY, 29, 2) + "20" + Mid(Rekord_POBRANY, 27, 2)

        ' The time is characters 33-36. Option 2 puts a colon after the second character, so
        ' "0930" becomes "09:30".
        If test_czas.Text = "1" Then PRZE_czas = Mid(Rekord_POBRANY, 33, 4)
        If test_czas.Text = "2" Then PRZE_czas = Mid(Rekord_POBRANY, 33, 2) + ":" + Mid(Rekord_POBRANY, 35, 2)

        ' The event code in characters 39-40 selects one of four texts typed into the form. Any
        ' other code leaves PRZE_zdarzenie empty.
        If Mid(Rekord_POBRANY, 39, 2) = "01" Then PRZE_zdarzenie = test_wejscie.Text
        If Mid(Rekord_POBRANY, 39, 2) = "00" Then PRZE_zdarzenie = test_wyjscie.Text
        If Mid(Rekord_POBRANY, 39, 2) = "21" Then PRZE_zdarzenie = test_wej_sluzbowe.Text
        If Mid(Rekord_POBRANY, 39, 2) = "20" Then PRZE_zdarzenie = test_wyj_sluzbowe.Text

        ' The output always starts with the header text, even when that box is empty.
        Rekord_ZAPISYWANY = test_naglowek.Text

        ' Five passes follow, for positions 1 to 5. In each pass the nested Else chain tests
        ' registrar, card, date, time and event in that order. It appends only the first field
        ' whose order box holds the pass number. If two fields share a position, only the one
        ' earlier in that chain is written. A field whose order box holds none of 1-5 never
        ' appears.
        If test_kolejnosc_rejestrator.Text = "1" Then
            ' The separator rule is repeated for every field. Flag "0" appends the field alone.
            ' Flag "1" appends the separator text after the field, or a single space when the
            ' separator box is empty. Any other flag value appends nothing, not even the field.
            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator
            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + " "
            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + test_separator.Text
        Else

            If test_kolejnosc_karta.Text = "1" Then
                If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta
                If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + " "
                If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + test_separator.Text
            Else

                If test_kolejnosc_data.Text = "1" Then
                    If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + " "
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + test_separator.Text
                Else

                    If test_kolejnosc_czas.Text = "1" Then
                        If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + " "
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + test_separator.Text
                    Else

                        If test_kolejnosc_zdarzenie.Text = "1" Then
                            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + " "
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + test_separator.Text
                        End If
                    End If
                End If
            End If
        End If

        ' Position 2 uses the same priority chain and separator rule as position 1.
        If test_kolejnosc_rejestrator.Text = "2" Then
            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator
            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + " "
            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + test_separator.Text
        Else

            If test_kolejnosc_karta.Text = "2" Then
                If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta
                If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + " "
                If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + test_separator.Text
            Else

                If test_kolejnosc_data.Text = "2" Then
                    If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + " "
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + test_separator.Text
                Else

                    If test_kolejnosc_czas.Text = "2" Then
                        If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + " "
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + test_separator.Text
                    Else

                        If test_kolejnosc_zdarzenie.Text = "2" Then
                            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + " "
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + test_separator.Text
                        End If
                    End If
                End If
            End If
        End If

        ' Position 3 uses the same priority chain and separator rule.
        If test_kolejnosc_rejestrator.Text = "3" Then
            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator
            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + " "
            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + test_separator.Text
        Else

            If test_kolejnosc_karta.Text = "3" Then
                If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta
                If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + " "
                If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + test_separator.Text
            Else

                If test_kolejnosc_data.Text = "3" Then
                    If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + " "
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + test_separator.Text
                Else

                    If test_kolejnosc_czas.Text = "3" Then
                        If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + " "
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + test_separator.Text
                    Else

                        If test_kolejnosc_zdarzenie.Text = "3" Then
                            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + " "
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + test_separator.Text
                        End If
                    End If
                End If
            End If
        End If

        ' Position 4 uses the same priority chain and separator rule.
        If test_kolejnosc_rejestrator.Text = "4" Then
            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator
            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + " "
            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + test_separator.Text
        Else

            If test_kolejnosc_karta.Text = "4" Then
                If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta
                If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + " "
                If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + test_separator.Text
            Else

                If test_kolejnosc_data.Text = "4" Then
                    If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + " "
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + test_separator.Text
                Else

                    If test_kolejnosc_czas.Text = "4" Then
                        If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + " "
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + test_separator.Text
                    Else

                        If test_kolejnosc_zdarzenie.Text = "4" Then
                            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + " "
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + test_separator.Text
                        End If
                    End If
                End If
            End If
        End If

        ' Position 5, the last position that can be filled, uses the same priority chain and
        ' separator rule.
        If test_kolejnosc_rejestrator.Text = "5" Then
            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator
            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + " "
            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_rejestrator + test_separator.Text
        Else

            If test_kolejnosc_karta.Text = "5" Then
                If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta
                If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + " "
                If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_karta + test_separator.Text
            Else

                If test_kolejnosc_data.Text = "5" Then
                    If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + " "
                    If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_data + test_separator.Text
                Else

                    If test_kolejnosc_czas.Text = "5" Then
                        If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + " "
                        If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_czas + test_separator.Text
                    Else

                        If test_kolejnosc_zdarzenie.Text = "5" Then
                            If test_czy_separator.Text = "0" Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) = 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + " "
                            If test_czy_separator.Text = "1" And Len(test_separator.Text) > 0 Then Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + PRZE_zdarzenie + test_separator.Text
                        End If
                    End If
                End If
            End If
        End If

        ' The trailing text follows directly, so with separators on it comes after the last
        ' field's separator. For example, header "H", registrar in position 1, card in position 2,
        ' separator ";" and ending "E" give "H" + registrar + ";" + card + ";E".
        Rekord_ZAPISYWANY = Rekord_ZAPISYWANY + test_zakonczenie.Text
    End Sub


End Class
