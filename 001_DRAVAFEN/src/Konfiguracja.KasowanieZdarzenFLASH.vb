' Sends command 61 for the line number held in Ktora to the device at AdresBR over UDP, then waits
' for a 25-byte reply and checks its checksum, retrying on timeout or mismatch. The request is
' first built as hex text. LICZENIE_CCITT_ZALVANIX computes its CRC through the shared
' LiczbaCCITTdoPoliczenia, CRC_H and CRC_L fields, and the text is then turned into bytes. A
' background Receivedata thread is started before each send, and the wait loop polls the shared
' Przyszlo_LAN string for the reply. The result is left in Blad_Odczytu_Danych, and the Tasma
' progress bar shows retry progress.
Imports System.Text
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.IO.Ports
Imports System.Uri

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub X_Kasowanie_Zdarzen_FLASH()
        ' Runtime errors are suppressed and execution resumes at the next statement, so a failing
        ' Close, bind or send does not stop the retry logic.
        On Error Resume Next
        Client.Close()
        ' The local side is bound to PortBR, the same port number used for the remote endpoint
        ' below.
        Client = New UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"
        Dim Liczba_prob As Integer, Send_String As String, RemoteIpEndPoint As IPEndPoint, ReceiveThread As Thread, Zapytanie_LAN() As Byte
        Dim EB As String, BB As String, Rozkaz As String, Nr_linii As String, P1 As String, P2 As String, P3 As String, P4 As String, P5 As String, P6 As String, P7 As String, P8 As String, P9 As String, P10 As String, P11 As String, P12 As String, P13 As String, P14 As String, P15 As String, P16 As String, P17 As String, P18 As String, P19 As String, CRC_H_X As String, CRC_L_X As String
        ' Four retries after the first attempt give at most five sends, and Tasma.Maximum matches
        ' so the bar reaches 4 on the last retry.
        Liczba_prob = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
' Each retry restarts here and clears the decoded reply fields, so values from an earlier attempt
' cannot pass the CRC check.
NOWE:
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
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Przyszlo_LAN = ""
        EB = "EB"
        BB = "BB"
        Rozkaz = "61"
        Nr_linii = Dec_Hex(Ktora)
        P1 = "00"
        P2 = "00"
        P3 = "00"
        P4 = "00"
        P5 = "00"
        P6 = "00"
        P7 = "00"
        P8 = "00"
        P9 = "00"
        P10 = "00"
        P11 = "00"
        P12 = "00"
        P13 = "00"
        P14 = "00"
        P15 = "00"
        P16 = "00"
        P17 = "00"
        P18 = "00"
        P19 = "00"
        CRC_H_X = "00"
        CRC_L_X = "00"
        ' The CRC is computed over the hex text of the whole frame with both CRC bytes held at 00,
        ' and the reply check below uses the same 0000 placeholder.
        LiczbaCCITTdoPoliczenia = EB & BB & Rozkaz & Nr_linii & P1 & P2 & P3 & P4 & P5 & P6 & P7 & P8 & P9 & P10 & P11 & P12 & P13 & P14 & P15 & P16 & P17 & P18 & P19 & CRC_H_X & CRC_L_X
        LICZENIE_CCITT_ZALVANIX()
        CRC_H_X = Dec_Hex(CRC_H)
        CRC_L_X = Dec_Hex(CRC_L)
        Me.Refresh()
        ' Each hex pair becomes one character, giving a 25-character frame: EB, BB, 61, the line
        ' number, 19 zero bytes, then CRC high and CRC low.
        Send_String = Chr(Hex_Dec(EB)) & Chr(Hex_Dec(BB)) & Chr(Hex_Dec(Rozkaz)) & Chr(Hex_Dec(Nr_linii)) & Chr(Hex_Dec(P1)) & Chr(Hex_Dec(P2)) & Chr(Hex_Dec(P3)) & Chr(Hex_Dec(P4)) & Chr(Hex_Dec(P5)) & Chr(Hex_Dec(P6)) & Chr(Hex_Dec(P7)) & Chr(Hex_Dec(P8)) & Chr(Hex_Dec(P9)) & Chr(Hex_Dec(P10)) & Chr(Hex_Dec(P11)) & Chr(Hex_Dec(P12)) & Chr(Hex_Dec(P13)) & Chr(Hex_Dec(P14)) & Chr(Hex_Dec(P15)) & Chr(Hex_Dec(P16)) & Chr(Hex_Dec(P17)) & Chr(Hex_Dec(P18)) & Chr(Hex_Dec(P19)) & Chr(Hex_Dec(CRC_H_X)) & Chr(Hex_Dec(CRC_L_X))
        RemoteIpEndPoint = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
        ReceiveThread = New Thread(AddressOf Receivedata)
        ReceiveThread.IsBackground = True
        ' The receiver is started before Send so that a fast reply is not missed, and each retry
        ' starts another such thread.
        ReceiveThread.Start()

        Zapytanie_LAN = System.Text.Encoding.Default.GetBytes(Send_String)
        Przyszlo_LAN = ""
        Client.Send(Zapytanie_LAN, Zapytanie_LAN.Length, RemoteIpEndPoint)
        CzasStart = DateAndTime.Timer
        ' Waits about 2 seconds. Timer counts seconds since midnight, so the second test ends the
        ' wait if Timer wraps to zero, for example when the start is 86399.5 and Timer then reads
        ' 0.3.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            ' Lets the form keep processing messages while the loop polls Przyszlo_LAN.
            Application.DoEvents()
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first character, so this tests that the reply starts with
                ' byte EB.
                If Hex$(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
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
                    ' Only bytes 1 to 23 feed the CRC, with 0000 standing in for the received CRC
                    ' bytes 24 and 25, which mirrors how the request CRC was built.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    GoTo Sprawdz_CRC
                End If
            End If
        End While
Sprawdz_CRC:
        ' A timeout also reaches this check, with Od24A and Od25A still empty from NOWE.
        If Od24A & Od25A = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then GoTo NAPRZOD
        If Liczba_prob = 0 Then
            ' After the last retry the flag is set and control falls through to NAPRZOD, and this
            ' flag is the only failure signal the method leaves.
            Blad_Odczytu_Danych = "tak"
        Else
            Liczba_prob = Liczba_prob - 1
            ' For example, after the first failure Liczba_prob is 3 and the bar shows 1, and after
            ' the fourth failure it is 0 and the bar shows 4.
            Tasma.Value = Tasma.Maximum - Liczba_prob
            Sleep(500)
            GoTo NOWE
        End If
NAPRZOD:
        ' Success and final failure both end here, so the bar is reset in either case.
        Tasma.Value = 0
    End Sub
End Class
