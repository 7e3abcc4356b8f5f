' Sends one 25-byte command frame to the BR device over UDP and waits for a 25-byte reply whose
' checksum matches. The method builds the frame as two-character hex strings, gets its checksum
' from LICZENIE_CCITT_ZALVANIX through the shared LiczbaCCITTdoPoliczenia, CRC_H and CRC_L fields,
' and converts the strings to characters to send. It then polls Przyszlo_LAN, which is expected to
' fill while it waits, and splits the reply into the shared Od fields. On a checksum mismatch it
' resends, advancing the Tasma progress bar, and reports final failure through
' Blad_Odczytu_Danych.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.IO.Ports
Imports System.Drawing.Printing
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on the UI thread and keeps the form responsive by calling Application.DoEvents while it
    ''' waits. On return, Blad_Odczytu_Danych is "tak" only when every attempt failed the checksum
    ''' test. Od1 to Od25 and Od1A to Od25A keep whatever the last attempt parsed.
    ''' </summary>
    Private Sub X_Kasowanie_Zdarzen_RAM()
        ' Any runtime error, such as a failed bind, parse or send, is skipped and execution goes
        ' on with the next statement.
        On Error Resume Next
        Client.Close()
        ' Binds the socket to the local PortBR. The request also goes to PortBR on AdresBR.
        Client = New System.Net.Sockets.UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"
        Dim sendBytes() As [Byte]
        Dim Liczba_prob As Integer
        ' The first attempt runs with the counter at 4, and each mismatch lowers it by one.
        ' Sending at 4, 3, 2, 1 and 0 gives up to five attempts.
        Liczba_prob = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
' Each attempt jumps back here, so the previous reply's parsed fields and text are cleared before
' the next request is sent.
EtykietaKasowanieRAM:
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Przyszlo_LAN = ""
        Dim Wysylana_Ramka As String
        Dim BYTE1 As String = "EB" ' Nadawca
        Dim BYTE2 As String = "BB" ' Odbiorca
        Dim BYTE3 As String = "54" ' Rozkaz
        ' Ktora is the only variable byte in the request. Bytes 5 to 23 stay zero.
        Dim BYTE4 As String = Dec_Hex(Ktora) ' Dane rozkazu
        Dim BYTE5 As String = "00"
        Dim BYTE6 As String = "00"
        Dim BYTE7 As String = "00"
        Dim BYTE8 As String = "00"
        Dim BYTE9 As String = "00"
        Dim BYTE10 As String = "00"
        Dim BYTE11 As String = "00"
        Dim BYTE12 As String = "00"
        Dim BYTE13 As String = "00"
        Dim BYTE14 As String = "00"
        Dim BYTE15 As String = "00"
        Dim BYTE16 As String = "00"
        Dim BYTE17 As String = "00"
        Dim BYTE18 As String = "00"
        Dim BYTE19 As String = "00"
        Dim BYTE20 As String = "00"
        Dim BYTE21 As String = "00"
        Dim BYTE22 As String = "00"
        Dim BYTE23 As String = "00"
        Dim BYTE24 As String = "00"
        Dim BYTE25 As String = "00"
        ' The checksum is computed over the hex text with bytes 24 and 25 still "00". They are
        ' then overwritten with CRC_H and CRC_L.
        LiczbaCCITTdoPoliczenia = BYTE1 + BYTE2 + BYTE3 + BYTE4 + BYTE5 + BYTE6 + BYTE7 + BYTE8 + BYTE9 + BYTE10 + BYTE11 + BYTE12 + BYTE13 + BYTE14 + BYTE15 + BYTE16 + BYTE17 + BYTE18 + BYTE19 + BYTE20 + BYTE21 + BYTE22 + BYTE23 + BYTE24 + BYTE25
        LICZENIE_CCITT_ZALVANIX()
        BYTE24 = Dec_Hex(CRC_H)
        BYTE25 = Dec_Hex(CRC_L)
        Refresh()
        ' Each hex pair becomes one character, for example "EB" becomes Chr(235), so the frame is
        ' 25 characters long.
        Wysylana_Ramka = Chr(Hex_Dec(BYTE1)) + Chr(Hex_Dec(BYTE2)) + Chr(Hex_Dec(BYTE3)) + Chr(Hex_Dec(BYTE4)) + Chr(Hex_Dec(BYTE5)) + Chr(Hex_Dec(BYTE6)) + Chr(Hex_Dec(BYTE7)) + Chr(Hex_Dec(BYTE8)) + Chr(Hex_Dec(BYTE9)) + Chr(Hex_Dec(BYTE10)) + Chr(Hex_Dec(BYTE11)) + Chr(Hex_Dec(BYTE12)) + Chr(Hex_Dec(BYTE13)) + Chr(Hex_Dec(BYTE14)) + Chr(Hex_Dec(BYTE15)) + Chr(Hex_Dec(BYTE16)) + Chr(Hex_Dec(BYTE17)) + Chr(Hex_Dec(BYTE18)) + Chr(Hex_Dec(BYTE19)) + Chr(Hex_Dec(BYTE20)) + Chr(Hex_Dec(BYTE21)) + Chr(Hex_Dec(BYTE22)) + Chr(Hex_Dec(BYTE23)) + Chr(Hex_Dec(BYTE24)) + Chr(Hex_Dec(BYTE25))
        ' Przygotowanie do wysyłania UDP
        Dim RemoteIpEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), PortBR)
        ' Odbieranie danych przez nowy wątek
        Dim ReceiveThread As New System.Threading.Thread(AddressOf Receivedata)
        ' Every attempt starts another background Receivedata thread.
        ReceiveThread.IsBackground = True
        ReceiveThread.Start()
        ' Wysyłanie danych
        sendBytes = System.Text.Encoding.Default.GetBytes(Wysylana_Ramka)
        Przyszlo_LAN = "" ' Jeżeli dojdzie coś nowego na port BR to się to zapisze a na końcu sprawdzimy syntax
        Client.Send(sendBytes, sendBytes.Length, RemoteIpEndPoint)
        CzasStart = DateAndTime.Timer
        ' DateAndTime.Timer counts seconds since midnight. The first test ends the wait after 2
        ' seconds. The second test ends it if Timer wraps past midnight: with CzasStart = 86399.5
        ' and Timer = 0.3, 0.3 + 1 is not greater than CzasStart.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            Application.DoEvents()
            ' The reply must hold at least 25 characters before it is parsed.
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first character of the two-character Mid result, so only the
                ' first reply byte is compared with EB.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
                    ' Pasuje na poczatku Odbiorca i Nadawca czyli jest OK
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
                    Od1 = Hex_Dec(Od1A) ' Rsk.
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
                    ' Rebuilds the reply the same way as the request, zeroing the last two bytes,
                    ' so CRC_H and CRC_L now hold the checksum the reply should carry in Od24A and
                    ' Od25A.
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit While
                End If
            End If
        End While
        ' The Then branch is empty, so a match falls through to Po_probach.
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
        Else
            ' Liczba CRC się nie zgadza cały proces od nowa
            If Liczba_prob = 0 Then
                ' The failure is reported only after the counter has reached 0, meaning the fifth
                ' attempt has also failed.
                Blad_Odczytu_Danych = "tak"
                GoTo Po_probach
            End If
            Liczba_prob = Liczba_prob - 1
            ' After the first mismatch the counter is 3, so the bar shows 1 of 4. After the fourth
            ' mismatch it shows 4 of 4.
            Tasma.Value = Tasma.Maximum - Liczba_prob
            Sleep(500)
            GoTo EtykietaKasowanieRAM
        End If
        ' Końcówka
Po_probach:
        ' The bar is reset on both success and failure.
        Tasma.Value = 0
    End Sub

End Class
