' Sends a 25-byte UDP request carrying Ktora, AdrHI and AdrLO to the device in txt_IP and
' txt_Port, and saves the export format from the form into the database. X_Co_na_adresie builds
' the frame as two-digit hex strings and seals it with CRC_H and CRC_L from
' LICZENIE_CCITT_ZALVANIX. It then starts a Receivedata thread and polls the shared string
' Przyszlo_LAN for a reply, unpacking it into the shared fields Od1..Od25 and their hex forms
' Od1A..Od25A. It checks the reply's CRC the same way and retries on mismatch until the attempts
' run out, which it reports through Blad_Odczytu_Danych. Klawisz_zapisz_export_Click copies text
' boxes and check boxes into the current row of the export table.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub X_Co_na_adresie()
        ' Any failing step is skipped rather than raised. For example, if txt_IP does not parse,
        ' the send fails silently, no reply arrives, and the method takes the retry path.
        On Error Resume Next

        ' The previous socket is closed before a new one binds locally to the same port number the
        ' request is sent to, which frees that port for the new bind.
        Zmienne_publiczne.Client.Close()
        Client = New Net.Sockets.UdpClient(CInt(txt_Port.Text))
        ' The flag starts as "nie" and becomes "tak" only after the last allowed attempt fails its
        ' CRC check.
        Blad_Odczytu_Danych = "nie"

        Dim LiczbaProb As Integer
        '---------------------------------------------------------
        LiczbaProb = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
10:
        ' Every attempt, including those reached by GoTo 10, starts with all reply fields cleared,
        ' so bytes from an earlier reply cannot pass this attempt's check.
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
        Od17 = 0
        Od18 = 0
        Od19 = 0
        Od20 = 0
        Od21 = 0
        Od22 = 0
        Od23 = 0
        Od24 = 0
        Od25 = 0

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
        Od19A = ""
        Od20A = ""
        Od21A = ""
        Od22A = ""
        Od23A = ""
        Od24A = ""
        Od25A = ""


        ' Frame layout: a fixed header EB BB 57, then Ktora, AdrHI and AdrLO, then zero padding,
        ' with bytes 24 and 25 held for the CRC.
        Dim Bajt1 As String = "EB"
        Dim Bajt10 As String
        Dim Bajt11 As String
        Dim Bajt12 As String
        Dim Bajt13 As String
        Dim Bajt14 As String
        Dim Bajt15 As String
        Dim Bajt16 As String
        Dim Bajt17 As String
        Dim Bajt18 As String
        Dim Bajt19 As String

        Dim Bajt2 As String = "BB"
        Dim Bajt20 As String
        Dim Bajt21 As String
        Dim Bajt22 As String
        Dim Bajt23 As String
        Dim Bajt24 As String
        Dim Bajt25 As String

        Dim Bajt3 As String = "57"
        Dim Bajt4 As String = Dec_Hex(Ktora)
        Dim Bajt5 As String = Dec_Hex(AdrHI)
        Dim Bajt6 As String = Dec_Hex(AdrLO)
        Dim Bajt7 As String = "00"
        Dim Bajt8 As String = "00"
        Dim Bajt9 As String = "00"

        Bajt10 = "00"
        Bajt11 = "00"
        Bajt12 = "00"
        Bajt13 = "00"
        Bajt14 = "00"
        Bajt15 = "00"
        Bajt16 = "00"
        Bajt17 = "00"
        Bajt18 = "00"
        Bajt19 = "00"
        Bajt20 = "00"
        Bajt21 = "00"
        Bajt22 = "00"
        Bajt23 = "00"
        Bajt24 = "00"
        Bajt25 = "00"

        ' The CRC is computed over all 25 bytes while bytes 24 and 25 (Bajt24, Bajt25) are still
        ' "00"; only afterwards are they replaced by CRC_H and CRC_L. Swapping these steps would
        ' feed the previous CRC into the new one.
        LiczbaCCITTdoPoliczenia = Bajt1 + Bajt2 + Bajt3 + Bajt4 + Bajt5 + Bajt6 + Bajt7 + Bajt8 + Bajt9 + Bajt10 + Bajt11 + Bajt12 + Bajt13 + Bajt14 + Bajt15 + Bajt16 + Bajt17 + Bajt18 + Bajt19 + Bajt20 + Bajt21 + Bajt22 + Bajt23 + Bajt24 + Bajt25
        LICZENIE_CCITT_ZALVANIX()

        ' CRC_H and CRC_L are shared results of the CRC routine, and they go into the last two
        ' frame bytes.
        Bajt24 = Dec_Hex(CRC_H)
        Bajt25 = Dec_Hex(CRC_L)
        '-----------------------------------------------------------

        Me.Refresh()

        ' The progress bar shows the request as half done before sending.
        Tasma.Value = 2


        '-----------------------------------------
        '....................................................... WYSŁANIE POLECENIA

        Dim Nadawanie As String
        ' Each hex string is turned back into the character with that code, giving a 25-character
        ' string that is encoded into the outgoing bytes further down.
        Nadawanie = Chr(Hex_Dec(Bajt1)) + Chr(Hex_Dec(Bajt2)) + Chr(Hex_Dec(Bajt3)) + Chr(Hex_Dec(Bajt4)) + Chr(Hex_Dec(Bajt5)) + Chr(Hex_Dec(Bajt6)) + Chr(Hex_Dec(Bajt7)) + Chr(Hex_Dec(Bajt8)) + Chr(Hex_Dec(Bajt9)) + Chr(Hex_Dec(Bajt10)) + Chr(Hex_Dec(Bajt11)) + Chr(Hex_Dec(Bajt12)) + Chr(Hex_Dec(Bajt13)) + Chr(Hex_Dec(Bajt14)) + Chr(Hex_Dec(Bajt15)) + Chr(Hex_Dec(Bajt16)) + Chr(Hex_Dec(Bajt17)) + Chr(Hex_Dec(Bajt18)) + Chr(Hex_Dec(Bajt19)) + Chr(Hex_Dec(Bajt20)) + Chr(Hex_Dec(Bajt21)) + Chr(Hex_Dec(Bajt22)) + Chr(Hex_Dec(Bajt23)) + Chr(Hex_Dec(Bajt24)) + Chr(Hex_Dec(Bajt25))
        ' The reply string is emptied before the receive thread starts, so the wait loop reacts
        ' only to data arriving after this send.
        Przyszlo_LAN = ""

        Dim Wysylanie As Net.IPEndPoint
        Dim sthread As Threading.Thread

        Dim Bufor_Out As Byte()
        Wysylanie = New Net.IPEndPoint(Net.IPAddress.Parse(txt_IP.Text), txt_Port.Text)

        ' A new background thread is started on every attempt, and as a background thread it does
        ' not keep the process alive on exit.
        sthread = New Threading.Thread(AddressOf Receivedata)
        sthread.IsBackground = True
        sthread.Start()

        Bufor_Out = System.Text.Encoding.Default.GetBytes(Nadawanie)

        Client.Send(Bufor_Out, Bufor_Out.Length, Wysylanie)

        '......................................................
        'odpowiedz:

        CzasStart = DateAndTime.Timer
        ' DateAndTime.Timer counts seconds since midnight, so the loop waits at most two seconds.
        ' The second condition ends the wait early if Timer wraps at midnight: starting at
        ' 86399.5, a Timer of 0.3 gives 1.3, which is less than the start. DoEvents keeps the form
        ' responsive while polling.
        Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            Application.DoEvents()

            ' A reply is accepted only when at least 25 characters are present and the first has
            ' code 0xEB (235). A shorter reply, or one with another first byte, leaves the loop
            ' waiting until it times out.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
                    Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                    Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                    Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                    Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
                    Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
                    Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                    Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                    Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                    Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
                    Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
                    Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                    Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                    Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                    Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
                    Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                    Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                    Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                    Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                    Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
                    Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                    Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
                    Od1 = Hex_Dec(Od1A)
                    Od2 = Hex_Dec(Od2A)
                    Od3 = Hex_Dec(Od3A)
                    Od4 = Hex_Dec(Od4A)
                    Od5 = Hex_Dec(Od5A)
                    Od6 = Hex_Dec(Od6A)
                    Od7 = Hex_Dec(Od7A)
                    Od8 = Hex_Dec(Od8A)
                    Od9 = Hex_Dec(Od9A)
                    Od10 = Hex_Dec(Od10A)
                    Od11 = Hex_Dec(Od11A)
                    Od12 = Hex_Dec(Od12A)
                    Od13 = Hex_Dec(Od13A)
                    Od14 = Hex_Dec(Od14A)
                    Od15 = Hex_Dec(Od15A)
                    Od16 = Hex_Dec(Od16A)
                    Od17 = Hex_Dec(Od17A)
                    Od18 = Hex_Dec(Od18A)
                    Od19 = Hex_Dec(Od19A)
                    Od20 = Hex_Dec(Od20A)
                    Od21 = Hex_Dec(Od21A)
                    Od22 = Hex_Dec(Od22A)
                    Od23 = Hex_Dec(Od23A)
                    Od24 = Hex_Dec(Od24A)
                    Od25 = Hex_Dec(Od25A)

                    ' The reply's CRC is computed exactly like the request's, over bytes 1 to 23
                    ' with "0000" standing in for bytes 24 and 25. CRC_H and CRC_L now hold the
                    ' value this reply should carry.
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    LICZENIE_CCITT_ZALVANIX()

                    Exit Do

                End If
            End If
        Loop

        ' A match falls through the empty branch to label 200. With no reply, Od24A and Od25A are
        ' empty while CRC_H and CRC_L still hold the request's CRC, so the comparison fails and a
        ' retry follows.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
        Else            'zły CRC
            '-----------------------
            If LiczbaProb = 0 Then
                Blad_Odczytu_Danych = "tak"
                ' Giving up leaves the fields of the last reply as read, even though its CRC did
                ' not match.
                GoTo 200
            Else
                LiczbaProb = LiczbaProb - 1
            End If
            '-----------------------
            Tasma.Value = Tasma.Maximum - LiczbaProb
            ' The bar shows how many attempts have been used: after the first failure it reads 4 -
            ' 3 = 1. The pause of 500 ms comes before the frame is rebuilt and resent.
            Sleep(500)
            GoTo 10 ' postawienia Raz bo jak zajety komputer nie doszlo to dobrze
        End If
200:
        ' The progress bar is reset on both the success path and the failure path.
        Tasma.Value = 0

    End Sub

    ''' <summary>
    ''' Each group of check boxes is stored as a code, and the first checked box in the group wins.
    ''' If no box in a group is checked, that field keeps the value already stored in the row. The
    ''' kolejnosc_ texts are stored exactly as typed.
    ''' </summary>
    Private Sub Klawisz_zapisz_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_zapisz_export.Click
        On Error Resume Next

        Dim ssql As String
        ssql = "SELECT * FROM export"

        Dim Polaczenie As ADODB.Connection
        Polaczenie = New ADODB.Connection
        Polaczenie.Open(string_bazy)

        Dim ra As ADODB.Recordset
        ra = New ADODB.Recordset
        ra.ActiveConnection = Polaczenie
        ' Only the current record, the first row of export, is written, so the table is expected
        ' to hold a single row. If the table is empty or the database can't be opened, the field
        ' writes and Update fail, and the message below says that nothing was saved.
        ra.Open(ssql, Polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ra.Fields("scieszka").Value = txt_scieszka.Text
        ' The file mode is stored as "P" when the box is checked and "L" otherwise, and the
        ' separator below as "1" or "0".
        If ch_jeden_plik.Checked Then
            ra.Fields("plik").Value = "P"
        Else
            ra.Fields("plik").Value = "L"
        End If
        ra.Fields("naglowek").Value = txt_naglowek.Text

        If ch_separator.Checked Then
            ra.Fields("separator").Value = "1"
        Else
            ra.Fields("separator").Value = "0"
        End If
        ra.Fields("separator_text").Value = txt_separator.Text

        ra.Fields("rejestrator_kol").Value = kolejnosc_rejestrator.Text
        If ch_rejestrator_1.Checked Then
            ra.Fields("rejestrator").Value = "1"
        ElseIf ch_rejestrator_2.Checked Then
            ra.Fields("rejestrator").Value = "2"
        ElseIf ch_rejestrator_3.Checked Then
            ra.Fields("rejestrator").Value = "3"
        ElseIf ch_rejestrator_4.Checked Then
            ra.Fields("rejestrator").Value = "4"
        End If

        ra.Fields("karta_kol").Value = kolejnosc_karta.Text
        If ch_karta_1.Checked Then
            ra.Fields("karta").Value = "1"
        ElseIf ch_karta_2.Checked Then
            ra.Fields("karta").Value = "2"
        End If

        ra.Fields("data_kol").Value = kolejnosc_data.Text
        If ch_data_1.Checked Then
            ra.Fields("data").Value = "1"
        ElseIf ch_data_2.Checked Then
            ra.Fields("data").Value = "2"
        ElseIf ch_data_3.Checked Then
            ra.Fields("data").Value = "3"
        ElseIf ch_data_4.Checked Then
            ra.Fields("data").Value = "4"
        ElseIf ch_data_5.Checked Then
            ra.Fields("data").Value = "5"
        End If

        ra.Fields("czas_kol").Value = kolejnosc_czas.Text
        If ch_czas_1.Checked Then
            ra.Fields("czas").Value = "1"
        ElseIf ch_czas_2.Checked Then
            ra.Fields("czas").Value = "2"
        End If

        ra.Fields("zdarzenie_kol").Value = kolejnosc_zdarzenie.Text
        ra.Fields("zdarzenie_wej").Value = txt_wejscie.Text
        ra.Fields("zdarzenie_wyj").Value = txt_wyjscie.Text
        ra.Fields("zdarzenie_wejS").Value = txt_wejscie_S.Text
        ra.Fields("zdarzenie_wyjS").Value = txt_wyjscie_S.Text
        ra.Fields("zakonczenie").Value = txt_zakonczenie.Text

        ra.Update()
        ' Err keeps the last error raised by any earlier step, so a failure to open the database
        ' or set a field also leads to this message, not only a failed Update.
        If Err.Number <> 0 Then
            MsgBox("format exportu nie został zapisany", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ra.Close()
        Polaczenie.Close()

        MsgBox("format exportu został zapisany", MsgBoxStyle.Information, "Zalvanix")

    End Sub
End Class
