' Sets a device's clock over UDP by building a 25-byte frame with the current local time, adding
' the checksum from LICZENIE_CCITT_ELARM, sending it to AdresBR on PortBR and checking the
' checksum of a 25-byte reply. Frame and reply are both handled as two-digit hex strings. The
' shared fields LiczbaCCITTdoPoliczenia, CRC_H and CRC_L carry data to and from the checksum
' routine. A background Receivedata thread fills Przyszlo_LAN. Up to five attempts are made, shown
' on Tasma, and Blad_Odczytu_Danych reports the outcome.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    Private Sub X_Ustaw_Czas()

        ' Any runtime error, such as a failed address parse or send, is skipped rather than
        ' raised, so a failure usually shows up only as a missing reply and a retry.
        On Error Resume Next

        ' The old socket is closed before a new one is bound to PortBR, since the same local port
        ' cannot be bound twice; the new socket is reused by every retry below.
        Client.Close()
        Client = New System.Net.Sockets.UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"

        ' Four retries after the first attempt give five sends in all, and Tasma advances one step
        ' per failed attempt.
        Dim Liczba_Prob As Integer
        Liczba_Prob = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
' Every attempt restarts here with all received byte fields cleared, so values from an earlier
' reply cannot pass the checksum test.
Proba:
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

        Dim Czas1 As DateTime
        Czas1 = DateTime.Now

        Dim Thread1 As Threading.Thread
        Dim Cel1 As Net.IPEndPoint
        Dim bytesToSend As Byte()

        Dim Syn1 As String
        Syn1 = "EB"
        Dim Syn2 As String
        Syn2 = "BB"
        Dim Typ As String
        Typ = "51"
        Dim Numer_Urzadzenia As String
        Numer_Urzadzenia = Dec_Hex(Ktora)
        Dim Sekunda As String
        ' Each time part is written as two decimal digits that are later read as hex, giving BCD
        ' bytes: second 7 becomes 107, Mid takes "07", and Hex_Dec sends byte 7, while second 45
        ' is sent as 0x45.
        Sekunda = Mid((Czas1.Second) + 100, 2, 2)
        Dim Minuta As String
        Minuta = Mid((Czas1.Minute) + 100, 2, 2)
        Dim Godzina As String
        Godzina = Mid((Czas1.Hour) + 100, 2, 2)
        Dim DzienTygodnia As String
        DzienTygodnia = Mid((Czas1.DayOfWeek) + 100, 2, 2)
        Dim Dzien As String
        Dzien = Mid((Czas1.Day) + 100, 2, 2)
        Dim Miesiac As String
        Miesiac = Mid((Czas1.Month) + 100, 2, 2)
        Dim Rok As String
        ' The year keeps only its last two digits, positions 3 and 4 of the four-digit number.
        Rok = Mid((Czas1.Year), 3, 2)

        Dim Pole1 As String
        Pole1 = "00"
        Dim Pole2 As String
        Pole2 = "00"
        Dim Pole3 As String
        Pole3 = "00"
        Dim Pole4 As String
        Pole4 = "00"
        Dim Pole5 As String
        Pole5 = "00"
        Dim Pole6 As String
        Pole6 = "00"
        Dim Pole7 As String
        Pole7 = "00"
        Dim Pole8 As String
        Pole8 = "00"
        Dim Pole9 As String
        Pole9 = "00"
        Dim Pole10 As String
        Pole10 = "00"
        Dim Pole11 As String
        Pole11 = "00"
        Dim Pole12 As String
        Pole12 = "00"

        Dim Crc_High As String
        Crc_High = "00"

        Dim Crc_Low As String
        Crc_Low = "00"

        Dim Ramka As String

        ' The checksum is computed over all 25 bytes with both CRC positions set to "00", the same
        ' layout the reply check uses below.
        LiczbaCCITTdoPoliczenia = Syn1 & Syn2 & Typ & Numer_Urzadzenia & Sekunda & Minuta & Godzina & DzienTygodnia & Dzien & Miesiac & Rok & Pole1 & Pole2 & Pole3 & Pole4 & Pole5 & Pole6 & Pole7 & Pole8 & Pole9 & Pole10 & Pole11 & Pole12 & Crc_High & Crc_Low

        LICZENIE_CCITT_ELARM()


        ' The results are read back from the shared CRC_H and CRC_L fields into the last two frame
        ' bytes.
        Crc_High = Dec_Hex(CRC_H)
        Crc_Low = Dec_Hex(CRC_L)
        Me.Refresh()


        ' Each hex pair becomes one character, so Ramka holds exactly one character per frame
        ' byte.
        Ramka = Chr(Hex_Dec(Syn1)) & Chr(Hex_Dec(Syn2)) & Chr(Hex_Dec(Typ)) & Chr(Hex_Dec(Numer_Urzadzenia)) & Chr(Hex_Dec(Sekunda)) & Chr(Hex_Dec(Minuta)) & Chr(Hex_Dec(Godzina)) & Chr(Hex_Dec(DzienTygodnia)) & Chr(Hex_Dec(Dzien)) & Chr(Hex_Dec(Miesiac)) & Chr(Hex_Dec(Rok)) & Chr(Hex_Dec(Pole1)) & Chr(Hex_Dec(Pole2)) & Chr(Hex_Dec(Pole3)) & Chr(Hex_Dec(Pole4)) & Chr(Hex_Dec(Pole5)) & Chr(Hex_Dec(Pole6)) & Chr(Hex_Dec(Pole7)) & Chr(Hex_Dec(Pole8)) & Chr(Hex_Dec(Pole9)) & Chr(Hex_Dec(Pole10)) & Chr(Hex_Dec(Pole11)) & Chr(Hex_Dec(Pole12)) & Chr(Hex_Dec(Crc_High)) & Chr(Hex_Dec(Crc_Low))

        ' Cleared before the receive thread starts so only data arriving for this attempt is
        ' examined.
        Przyszlo_LAN = ""

        Cel1 = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), PortBR)

        ' Each attempt starts its own Receivedata thread, and as a background thread it does not
        ' keep the application alive.
        Thread1 = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Receivedata))
        Thread1.IsBackground = True
        Thread1.Start()

        bytesToSend = System.Text.Encoding.Default.GetBytes(Ramka)
        Client.Send(bytesToSend, bytesToSend.Length, Cel1)

        CzasStart = DateAndTime.Timer
        ' Waits up to two seconds. DateAndTime.Timer counts seconds since midnight, so the second
        ' test ends the wait if it wraps to zero instead of looping until the next day.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            ' Keeps the form responsive while Przyszlo_LAN is polled.
            Application.DoEvents()
            ' A reply is taken only once at least 25 characters have arrived and the first is
            ' 0xEB.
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

                    ' The checksum is recomputed over the first 23 reply bytes with zeros in the
                    ' CRC positions, mirroring how the sent frame was checked.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ELARM()

                    GoTo Sprawdz_CRC


                End If
            End If
        End While

Sprawdz_CRC:
        ' A timeout also arrives here, with Od24A and Od25A empty, compared against the checksum
        ' still held from the sent frame.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then


        Else

            ' Failure trace: remaining tries go 4, 3, 2, 1, 0 while Tasma shows 1, 2, 3, 4, and
            ' the fifth failure finds 0 and sets the error flag instead of retrying.
            If Liczba_Prob = 0 Then

                Blad_Odczytu_Danych = "tak"

            Else
                Liczba_Prob = Liczba_Prob - 1
                Tasma.Value = Tasma.Maximum - Liczba_Prob
                ' Pauses half a second before the frame is rebuilt with a fresh time and resent.
                Sleep(500)
                GoTo Proba
            End If

        End If
        ' The progress bar is reset after both success and final failure.
        Tasma.Value = 0
    End Sub

End Class
