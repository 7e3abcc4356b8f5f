' Checks the card numbers in C:\Zalvanix\karty.txt against the recorder's memory, and builds,
' sends and confirms UDP frames that write one card into a memory slot. The click handler reads
' the file line by line and sets the shared fields Karta, AdrHI and AdrLO for each card. It then
' has X_Co_na_adresie fill Od6A to Od9A and compares them with the card. X_Wpisz_na_adresie takes
' the same Karta, AdrHI and AdrLO, packs them into a 25-byte frame with a CRC, and resends it
' until a reply carries a matching CRC or the tries run out.
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Compares every 8-character card number in the file with the recorder slot of the same index,
    ''' counts mismatches in Blad_karty and reports whether they all agree.
    ''' </summary>
    Private Sub Klawisz_sprawdzanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_sprawdzanie_kart.Click
        ' Any runtime error is passed over, so a failed read leaves linia empty instead of
        ' stopping the handler.
        On Error Resume Next

        ' Clears the error counter and the card fields, so a run that is cancelled or stopped
        ' early does not show results from an earlier check.
        Blad_karty.Text = "0"
        Wpisywana_karta.Text = ""
        Sprawdzana_karta.Text = ""


        Dim Odp_uzytkownika As Integer
        Odp_uzytkownika = 0


        Odp_uzytkownika = MsgBox(("Czy chcesz sprawdzić karty wpisane do pamięci rejestratora"), MsgBoxStyle.OkCancel, "Zalvanix")
        ' Cancel or closing the box leaves the check.
        If Odp_uzytkownika = vbOK Then
        Else
            Exit Sub
        End If

        ' Without the file there is nothing to compare, so the check ends before the recorder is
        ' contacted.
        If My.Computer.FileSystem.FileExists("C:\Zalvanix\karty.txt") = False Then
            MsgBox("Brak pliku C:\Zalvanix\karty", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' Only the first record is read here, to detect the sample record that marks a card file
        ' not yet filled in. In that case the user is told how to fill it and nothing is compared.
        FileOpen(1, "C:\Zalvanix\karty.txt", OpenMode.Input)
        Dim linia As String = ""
        Dim Numer_karty As String
        Input(1, linia)
        FileClose(1)
        If linia = "12345678 ABCDEFGHIJK" Then
            MsgBox("Plik C:\Zalvanix\karty.txt zawiera rekord wzorcowy." & vbCrLf & "Proszę wpisać numery kart oraz kod pracownika w programie kadrowo-płacowym, który będzie importował dane." & vbCrLf & "Jeżeli dane nie będą przekształacane może być wpisany tylko numer karty.", MsgBoxStyle.Information, "Zalvanix")
            Exit Sub
        End If

        Blad_karty.Text = "0"

        Dim Licznik_kart As Integer = 0
        ' Err is cleared just before the open, so Err.Number reflects only this FileOpen.
        Err.Clear()
        FileOpen(8, "C:\Zalvanix\karty.txt", OpenMode.Input)
        If Err.Number <> 0 Then
            MsgBox("Nie można odczytać pliku C:\Zalvanix\karty.txt", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Licznik_kart = 0
        Do
            linia = ""
            Input(8, linia)
            ' Only the first 8 characters are the card number; anything after them on the line,
            ' such as an employee code, is ignored.
            Numer_karty = Mid(linia, 1, 8)
            informacja_2430.Text = "sprawdzanie kart"
            ' The counter is shown before it is incremented, so the form displays the zero-based
            ' slot index being checked.
            Sprawdzana_karta.Text = Licznik_kart
            Licznik_kart = Licznik_kart + 1
            Me.Refresh()
            ' A line shorter than 8 characters, including the empty linia left when Input fails at
            ' the end of the file, ends the loop. Every line after it is not checked.
            If Len(Numer_karty) = 8 Then
                Karta = Numer_karty
                ' The zero-based line index is split into a low and high slot address byte; for
                ' the 301st line, index 300 gives AdrLO = 300 Mod 256 = 44 and AdrHI = 300 \ 256 =
                ' 1.
                AdrLO = (Licznik_kart - 1) Mod 256
                AdrHI = (Licznik_kart - 1) \ 256

                ' Only for recorder type "E3" is the slot read and compared; for other types the
                ' lines are stepped through without comparison, so Blad_karty stays at 0.
                If TypBR = "E3" Then
                    X_Co_na_adresie()
                    ' The four fields Od6A to Od9A that X_Co_na_adresie leaves are joined and
                    ' compared as text with the 8-character card number.
                    If Od6A & Od7A & Od8A & Od9A <> Karta Then
                        Blad_karty.Text = CDbl(Blad_karty.Text) + 1
                    End If
                End If

            Else
                Exit Do
            End If
        Loop

        FileClose(8)
        informacja_2430.Text = ""

        ' The verdict rests only on the error counter, which counts the lines compared before the
        ' loop stopped.
        If Blad_karty.Text = "0" Then
            MsgBox("numery kart w pamięci rejestratora i pliku karty są identyczne", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("numery kart w pamięci rejestratora i pliku karty są różne", MsgBoxStyle.Critical, "Zalvanix")
        End If

    End Sub

    ''' <summary>
    ''' Writes Karta into the recorder slot given by AdrHI and AdrLO, using the selector from Ktora.
    ''' It sets Blad_Odczytu_Danych to "tak" if no try gets a reply whose CRC matches.
    ''' </summary>
    Private Sub X_Wpisz_na_adresie()
        On Error Resume Next
        Dim LAN_do_wysylania As String
        Dim Liczba_prob As Integer
        Dim Tablica_bajtow() As Byte
        ' The UDP client is closed and recreated on the local port from txt_Port, and the same
        ' number is used as the remote port when sending.
        Client.Close()
        Client = New UdpClient(CInt(txt_Port.Text))
        Blad_Odczytu_Danych = "nie"

        ' Tasma is the progress bar for the retries, running from 0 to 4.
        Liczba_prob = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

        Do
            ' Every try starts from zeroed reply fields, so values from an earlier frame or
            ' earlier try are not mistaken for a fresh reply.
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

            Dim ThreadX As Threading.Thread
            Dim IP_adres As System.Net.IPEndPoint
            Dim R1, R2, R3, R4, R5, R6, k4, k5, k6, k7, k8 As String
            Dim RC, RL, R17, R18, R19, R20, R21, R22, R23, R24, R25 As String

            ' The frame is built as 25 two-digit hex strings: three fixed header bytes, the
            ' selector from Ktora, then the high and low slot address.
            R1 = "EB" 'R1 do R4 to konfiguracja dla Windows
            R2 = "BB"
            R3 = "56"
            R4 = Dec_Hex(Ktora)
            R5 = Dec_Hex(AdrHI)
            R6 = Dec_Hex(AdrLO)
            Dim k1, k2, k3 As String
            ' An 8-digit card fills four bytes and pads four with "00", and a 14-digit card fills
            ' seven and pads one. Any other length sends eight "FF" bytes in place of the number.
            If Len(Karta) = 8 Then
                k1 = Mid(Karta, 1, 2)
                k2 = Mid(Karta, 3, 2)
                k3 = Mid(Karta, 5, 2)
                k4 = Mid(Karta, 7, 2)
                k5 = "00"
                k6 = "00"
                k7 = "00"
                k8 = "00"
                '15-16 na 1 bajcie RC - Rodzaj Czytnika
            Else
                If Len(Karta) = 14 Then
                    k1 = Mid(Karta, 1, 2)
                    k2 = Mid(Karta, 3, 2)
                    k3 = Mid(Karta, 5, 2)
                    k4 = Mid(Karta, 7, 2)
                    k5 = Mid(Karta, 9, 2)
                    k6 = Mid(Karta, 11, 2)
                    k7 = Mid(Karta, 13, 2)
                    k8 = "00"
                    '15-16 na 1 bajcie RC - Rodzaj Czytnika
                Else
                    k1 = "FF"
                    k2 = "FF"
                    k3 = "FF"
                    k4 = "FF"
                    k5 = "FF"
                    k6 = "FF"
                    k7 = "FF"
                    k8 = "FF"
                End If
            End If
            ' Bytes 15 to 23 are fixed. R24 and R25 stay "00" while the CRC is computed and are
            ' then replaced by CRC_H and CRC_L.
            RC = "FF"
            RL = "FF"
            R17 = "FF"
            R18 = "FF"
            R19 = "00"
            R20 = "00"
            R21 = "00"
            R22 = "00"
            R23 = "00"
            R24 = "00"
            R25 = "00"

            ' The CRC is computed over all 25 hex pairs, including the two "00" placeholders in
            ' the check-byte positions.
            LiczbaCCITTdoPoliczenia = R1 & R2 & R3 & R4 & R5 & R6 & k1 & k2 & k3 & k4 & k5 & k6 & k7 & k8 & RC & RL & R17 & R18 & R19 & R20 & R21 & R22 & R23 & R24 & R25
            LICZENIE_CCITT_ZALVANIX()

            R24 = Dec_Hex(CRC_H)
            R25 = Dec_Hex(CRC_L)
            Me.Refresh()
            Tasma.Value = 2

            ' Each hex pair is turned into one character, and the string is converted to bytes
            ' with Encoding.Default before sending.
            LAN_do_wysylania = Chr(Hex_Dec(R1)) & Chr(Hex_Dec(R2)) & Chr(Hex_Dec(R3)) & Chr(Hex_Dec(R4)) & Chr(Hex_Dec(R5)) & Chr(Hex_Dec(R6)) & Chr(Hex_Dec(k1)) & Chr(Hex_Dec(k2)) & Chr(Hex_Dec(k3)) & Chr(Hex_Dec(k4)) & Chr(Hex_Dec(k5)) & Chr(Hex_Dec(k6)) & Chr(Hex_Dec(k7)) & Chr(Hex_Dec(k8)) & Chr(Hex_Dec(RC)) & Chr(Hex_Dec(RL)) & Chr(Hex_Dec(R17)) & Chr(Hex_Dec(R18)) & Chr(Hex_Dec(R19)) & Chr(Hex_Dec(R20)) & Chr(Hex_Dec(R21)) & Chr(Hex_Dec(R22)) & Chr(Hex_Dec(R23)) & Chr(Hex_Dec(R24)) & Chr(Hex_Dec(R25))

            ' Przyszlo_LAN is cleared and the receiving thread started before the send, so the
            ' wait loop sees only the reply to this frame.
            Przyszlo_LAN = ""
            IP_adres = New IPEndPoint(IPAddress.Parse(txt_IP.Text), txt_Port.Text)
            ThreadX = New Thread(New ThreadStart(AddressOf Receivedata))
            ThreadX.IsBackground = True
            ThreadX.Start()

            Tablica_bajtow = System.Text.Encoding.Default.GetBytes(LAN_do_wysylania)
            Client.Send(Tablica_bajtow, Tablica_bajtow.Length, IP_adres)

            ' Waits up to 2 seconds for a reply. Timer counts seconds since midnight, so if it
            ' wraps (start 86399, now 0), 0 + 1 > 86399 fails and the wait ends instead of running
            ' on.
            CzasStart = DateAndTime.Timer
            Do While (CzasStart + 2) > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
                Application.DoEvents()
                ' A reply is taken once more than 24 characters have arrived and the first byte is
                ' EB. Its 25 bytes are kept both as hex text and as numbers.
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

                        ' The CRC is recomputed over the first 23 received bytes with "0000" in
                        ' the check positions, the same layout used when sending.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop
            ' The try succeeds only when the reply's last two bytes equal the recomputed CRC.
            If (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            End If
            ' With Liczba_prob starting at 4 this allows five sends in all. After the fifth
            ' failure Blad_Odczytu_Danych is set to "tak".
            If Liczba_prob = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            Liczba_prob = Liczba_prob - 1
            ' Progress counts failed tries: after the first failure Liczba_prob is 3 and Tasma
            ' shows 4 - 3 = 1; after the fourth it shows 4.
            Tasma.Value = Tasma.Maximum - Liczba_prob
            Sleep(500)
        Loop
        Tasma.Value = 0
    End Sub


End Class
