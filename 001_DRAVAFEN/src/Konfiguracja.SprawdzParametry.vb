' Queries a device over UDP for its user parameters and copies the reply bytes into the Par1 to
' Par20 fields. A 25-byte request frame is built as two-digit hex strings. After
' LICZENIE_CCITT_ZALVANIX runs on LiczbaCCITTdoPoliczenia, CRC_H and CRC_L are placed in its last
' two bytes, and the frame is sent to AdresBR on PortBR. The method then polls Przyszlo_LAN for up
' to two seconds and checks the reply's header and CRC. On a mismatch or timeout it retries,
' advancing the Tasma progress bar, and finally sets Blad_Odczytu_Danych to "tak".
Imports System.Net.Sockets

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub X_Sprawdz_parametry_uzytkownika()

        ' Every runtime error in the method is skipped silently, so a failed Close, bind, parse or
        ' send does not stop the retry logic.
        On Error Resume Next
        Client.Close()
        ' The socket is recreated and bound locally to PortBR, the same port number the request is
        ' later sent to.
        Client = New UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"

        'początek pętli odczytania wartości //////////////////////////////////////////////////////////////////////////////////////////////////////
        Dim ile As Integer = 4 'ilosc prob odczytania danych
        Tasma.Maximum = 4
        Tasma.Value = 0

Proba:
        ' Each attempt jumps back here, so values left by a previous reply are cleared before the
        ' next one is parsed.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0
        Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = ""
        Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""

        Przyszlo_LAN = ""
        '--------------------------------------------------------------------------------------------------------------

        Dim ReceiveThread As System.Threading.Thread
        Dim serverEndpoint As System.Net.IPEndPoint
        Dim Naglowek0 As String = "EB"
        Dim Naglowek1 As String = "BB"
        Dim Naglowek2 As String = "53"
        ' The fourth header byte carries Ktora, while the remaining bytes of the request stay
        ' zero.
        Dim Naglowek3 As String = Dec_Hex(Ktora)
        Dim NotUsed1 As String = "00"
        Dim NotUsed2 As String = "00"
        Dim NotUsed3 As String = "00"
        Dim NotUsed4 As String = "00"
        Dim NotUsed5 As String = "00"
        Dim Par0_1 As String = "00"
        Dim Par0_2 As String = "00"
        Dim Par0_3 As String = "00"
        Dim Par0_4 As String = "00"
        Dim Par0_5 As String = "00"
        Dim Par0_6 As String = "00"
        Dim Par0_7 As String = "00"
        Dim Par0_8 As String = "00"
        Dim Par0_9 As String = "00"
        Dim Par0_10 As String = "00"
        Dim Par0_11 As String = "00"
        Dim Par0_12 As String = "00"
        Dim Par0_13 As String = "00"
        Dim Par0_14 As String = "00"
        Dim CRC_H_A As String = "00"
        Dim CRC_L_A As String = "00"

        ' The CRC is computed over the whole frame, with both CRC bytes still "00".
        LiczbaCCITTdoPoliczenia = Naglowek0 & Naglowek1 & Naglowek2 & Naglowek3 & NotUsed1 & NotUsed2 & NotUsed3 & NotUsed4 & NotUsed5 & Par0_1 & Par0_2 & Par0_3 & Par0_4 & Par0_5 & Par0_6 & Par0_7 & Par0_8 & Par0_9 & Par0_10 & Par0_11 & Par0_12 & Par0_13 & Par0_14 & CRC_H_A & CRC_L_A
        LICZENIE_CCITT_ZALVANIX()

        ' CRC_H and CRC_L are read back as the result of the CRC routine and replace the two zero
        ' placeholders.
        CRC_H_A = Dec_Hex(CRC_H)
        CRC_L_A = Dec_Hex(CRC_L)

        Me.Refresh()

        ' Each hex pair becomes one character through Chr. This relies on Chr and Encoding.Default
        ' sharing a code page, so that each character turns back into a single byte on send.
        Dim dane As String = Chr(Hex_Dec(Naglowek0)) & Chr(Hex_Dec(Naglowek1)) & Chr(Hex_Dec(Naglowek2)) & Chr(Hex_Dec(Naglowek3)) & Chr(Hex_Dec(NotUsed1)) & Chr(Hex_Dec(NotUsed2)) & Chr(Hex_Dec(NotUsed3)) & Chr(Hex_Dec(NotUsed4)) & Chr(Hex_Dec(NotUsed5)) & Chr(Hex_Dec(Par0_1)) & Chr(Hex_Dec(Par0_2)) & Chr(Hex_Dec(Par0_3)) & Chr(Hex_Dec(Par0_4)) & Chr(Hex_Dec(Par0_5)) & Chr(Hex_Dec(Par0_6)) & Chr(Hex_Dec(Par0_7)) & Chr(Hex_Dec(Par0_8)) & Chr(Hex_Dec(Par0_9)) & Chr(Hex_Dec(Par0_10)) & Chr(Hex_Dec(Par0_11)) & Chr(Hex_Dec(Par0_12)) & Chr(Hex_Dec(Par0_13)) & Chr(Hex_Dec(Par0_14)) & Chr(Hex_Dec(CRC_H_A)) & Chr(Hex_Dec(CRC_L_A))
        serverEndpoint = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), PortBR)

        ' A new background receive thread is started on every attempt, before the send, so a fast
        ' reply is not missed.
        ReceiveThread = New System.Threading.Thread(AddressOf Receivedata)
        ReceiveThread.IsBackground = True
        ReceiveThread.Start()

        Dim byteData As Byte() = System.Text.Encoding.Default.GetBytes(dane)
        ' The buffer is cleared right before sending, so anything left in it cannot pass as the
        ' reply.
        Przyszlo_LAN = ""
        Client.Send(byteData, byteData.Length, serverEndpoint)


        ' DateAndTime.Timer counts seconds since midnight. The second loop condition ends the wait
        ' early if the counter wraps back to zero at midnight.
        CzasStart = DateAndTime.Timer
        Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            ' DoEvents keeps the form responsive during this busy wait.
            Application.DoEvents()
            ' At least 25 characters are needed, because positions 1 to 25 are read.
            If Len(Przyszlo_LAN) > 24 Then
                ' Hex yields uppercase digits, so the reply is recognised only when it starts with
                ' bytes EB AB CD.
                If Hex(Asc(Mid$(Przyszlo_LAN, 1, 1))) = "EB" And Hex(Asc(Mid$(Przyszlo_LAN, 2, 1))) = "AB" And Hex(Asc(Mid$(Przyszlo_LAN, 3, 1))) = "CD" Then
                    Od1A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 1, 1)))
                    Od2A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 2, 1)))
                    Od3A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 3, 1)))
                    Od4A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 4, 1)))
                    Od5A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 5, 1)))
                    Od6A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 6, 1)))
                    Od7A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 7, 1)))
                    Od8A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 8, 1)))
                    Od9A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 9, 1)))
                    Od10A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 10, 1)))
                    Od11A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 11, 1)))
                    Od12A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 12, 1)))
                    Od13A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 13, 1)))
                    Od14A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 14, 1)))
                    Od15A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 15, 1)))
                    Od16A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 16, 1)))
                    Od17A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 17, 1)))
                    Od18A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 18, 1)))
                    Od19A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 19, 1)))
                    Od20A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 20, 1)))
                    Od21A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 21, 1)))
                    Od22A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 22, 1)))
                    Od23A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 23, 1)))
                    Od24A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 24, 1)))
                    Od25A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 25, 1)))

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

                    ' The reply's CRC is recomputed over its first 23 bytes plus "0000" in place
                    ' of the received CRC bytes, mirroring how the request CRC was built.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"   'liczba przekazywana jako CCITT do sprawdzenia kodu 
                    LICZENIE_CCITT_ZALVANIX()
                    Exit Do
                End If
            End If
        Loop

        ' The received CRC bytes must equal the recomputed ones. After a timeout, Od24A and Od25A
        ' are still empty and are compared with the CRC left from the request.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            ' The reply's bytes 4 to 23 map in order to Par1 to Par20. Headers and CRC are not
            ' copied.
            Par1 = Od4A        'czesc wspolna
            Par2 = Od5A
            Par3 = Od6A      'numer odpowiedniego kanalu nadajnika
            Par4 = Od7A        'moc wyjściowa
            Par5 = Od8A        'wersja sterownika     
            Par6 = Od9A        'wersja softwaru minor
            Par7 = Od10A       'wersja softwaru major
            Par8 = Od11A       'wartosc addytywna tlumiencia kabli dla danego kanalu
            Par9 = Od12A
            Par10 = Od13A
            Par11 = Od14A       'predkosc transmisj
            Par12 = Od15A
            Par13 = Od16A
            Par14 = Od17A
            Par15 = Od18A       'predkosc pracy LAN
            Par16 = Od19A
            Par17 = Od20A
            Par18 = Od21A
            Par19 = Od22A
            Par20 = Od23A
        Else
            ' The check comes before the decrement: failures at ile 4, 3, 2, 1 retry, and the
            ' failure at 0 ends the loop.
            If ile = 0 Then
                Blad_Odczytu_Danych = "tak"
                GoTo Po_probach
            Else
                ile = ile - 1
                ' For example, after the first failure ile is 3 and the bar shows 4 - 3 = 1. After
                ' the fourth failure it shows 4.
                Tasma.Value = Tasma.Maximum - ile
                ' Waits half a second before the next request.
                Sleep(500)
                GoTo Proba
            End If
        End If

' Reached after all attempts fail or after a reply passes the CRC check. The bar is reset either
' way.
Po_probach:
        Tasma.Value = 0
    End Sub

End Class
