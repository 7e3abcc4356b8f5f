' Reads the tmp.txt event file in FolderPlikow twice. The first pass only counts lines to size the
' progress bar, and the second pass processes each line. Lines starting with "EC" take their type
' from characters 3–4. Types E1–E4 are inserted into the "raport" table when elarminit.txt exists.
' E3 lines are also appended to a text file under a fixed folder and, when the export setting is
' "tak", passed through Przeksztalcanie_rekordu and appended to a per-record text file.
Imports ADODB
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Analiza_odczytanych_zdarzen()
        ' Any runtime error continues at the next statement, so a failed open or field write does
        ' not stop the pass; the loops still end on a short or empty read.
        On Error Resume Next

        Dim test_rekordu As String
        Dim ilosc_rekordow As Integer
        Dim polaczenie As ADODB.Connection
        Dim rek As ADODB.Recordset
        Dim odczyt As String

        ' Counting stops at the first line of ten characters or fewer, so a short line mid-file
        ' also hides every later line from the second pass.
        ilosc_rekordow = 0
        FileOpen(5, FolderPlikow & "\tmp.txt", OpenMode.Input)
        Do
            odczyt = String.Empty
            Input(5, odczyt)
            If Len(odczyt) > 10 Then
                ilosc_rekordow = ilosc_rekordow + 1
            Else
                Exit Do
            End If
        Loop
        FileClose(5)

        ' With nothing counted, no frame is shown and no database connection is opened.
        If ilosc_rekordow = 0 Then Exit Sub

        Ramka_analiza.Visible = True
        Ile_do_analizy.Text = CStr(ilosc_rekordow)
        Rekord_analizowany.Text = ""
        Me.Refresh()
        Tasma.Minimum = 0
        ' The second pass adds one per long line, so the bar ends exactly at this maximum.
        Tasma.Maximum = ilosc_rekordow
        Tasma.Value = 0

        Dim zapis_sciezka As String

        polaczenie = New Connection()
        polaczenie.Open(string_bazy)

        Dim nr_rekordu As Integer

        FileOpen(6, FolderPlikow & "\tmp.txt", OpenMode.Input)
        nr_rekordu = 0
        Do
            ' The number is shown before it is incremented, so the label runs one behind the
            ' record being read.
            Rekord_analizowany.Text = CStr(nr_rekordu)
            nr_rekordu = nr_rekordu + 1
            Rekord_analizowany.Refresh()
            Rekord_POBRANY = String.Empty
            Input(6, Rekord_POBRANY)
            If Len(Rekord_POBRANY) > 10 Then
                test_rekordu = ""
                ' Lines not starting with "EC" keep an empty type, match no branch below, but
                ' still advance the bar.
                If Mid(Rekord_POBRANY, 1, 2) = "EC" Then
                    test_rekordu = Mid(Rekord_POBRANY, 3, 2)
                End If

                If My.Computer.FileSystem.FileExists(FolderPlikow & "\DS3300\elarminit.txt") = True Then
                    rek = New Recordset
                    rek.ActiveConnection = polaczenie
                    ' The recordset is opened and closed for every line, even when the type is not
                    ' E1–E4.
                    rek.Open("raport", polaczenie, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                    If test_rekordu = "E1" Or test_rekordu = "E2" Or test_rekordu = "E3" Or test_rekordu = "E4" Then
                        rek.AddNew()
                        rek.Fields("NrKarty").Value = Mid(Rekord_POBRANY, 13, 14)
                        ' Example: characters 27–32 "123456" give "20123456".
                        rek.Fields("Data").Value = "20" & Mid(Rekord_POBRANY, 27, 6)
                        rek.Fields("Godzina").Value = Mid(Rekord_POBRANY, 33, 4)
                        rek.Fields("Linia").Value = Mid(Rekord_POBRANY, 9, 2)
                        rek.Fields("GS").Value = Mid(Rekord_POBRANY, 11, 2)
                        rek.Fields("Zdarz").Value = Mid(Rekord_POBRANY, 39, 2)
                        rek.Fields("Typ").Value = Mid(Rekord_POBRANY, 3, 2)
                        rek.Fields("Uwagi").Value = "0"
                        rek.Update()
                    End If
                    rek.Close()
                End If

                'rozszerzona analiza
                If test_rekordu = "E3" Then
                    If My.Computer.FileSystem.DirectoryExists("C:\Zalvanix\RCP_X") = True Then
                        ' The name uses four characters from position 27, so every E3 line sharing
                        ' them appends to one file; the export below uses six characters.
                        FileOpen(5, "C:\Zalvanix\RCP_X\20" & Mid(Rekord_POBRANY, 27, 4) & ".txt", OpenMode.Append)
                        PrintLine(5, Rekord_POBRANY)
                        FileClose(5)

                    End If
                End If

                'zapisywanie
                If test_rekordu = "E3" Then
                    If GetSetting(My.Application.Info.Title, "Properties", "czy_exportowac_dane", "") = "tak" Then
                        ' Rekord_POBRANY is set before this call, and Rekord_ZAPISYWANY is printed
                        ' right after it.
                        Przeksztalcanie_rekordu()
                        zapis_sciezka = ""
                        ' With "L", characters 9–10 pick a subfolder; for example, "07" gives
                        ' test_scieszka & "/L07/". Otherwise test_scieszka is used as is, so it
                        ' must end with a separator.
                        If test_plik.Text = "L" Then
                            zapis_sciezka = test_scieszka.Text & "/L" & (Mid(Rekord_POBRANY, 9, 2)) & "/"
                        Else
                            zapis_sciezka = test_scieszka.Text
                        End If

                        If Not My.Computer.FileSystem.DirectoryExists(zapis_sciezka) Then
                            My.Computer.FileSystem.CreateDirectory(zapis_sciezka)
                        End If
                        FileOpen(3, zapis_sciezka & "20" & Mid(Rekord_POBRANY, 27, 6) & ".txt", OpenMode.Append)
                        PrintLine(3, Rekord_ZAPISYWANY)
                        FileClose(3)
                    End If
                End If

                Tasma.Value = Tasma.Value + 1
            Else
                Exit Do
            End If
        Loop
        polaczenie.Close()
        FileClose(6)

        ' Resets the bar and hides the frame for the next run.
        Tasma.Value = 0
        Ramka_analiza.Visible = False
    End Sub

End Class
