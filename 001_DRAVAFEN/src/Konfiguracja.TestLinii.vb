' Runs a line test against a controller over UDP. It builds a 25-byte request frame: EB BB header,
' command 50, the channel number, 19 zero data bytes and two CRC bytes. It sends the frame to
' AdresBR:PortBR and waits for a reply of at least 25 characters. The reply is split into hex
' strings and numbers in the shared Od fields, and its CRC is recomputed with
' LICZENIE_CCITT_ZALVANIX over the same layout. A bad or missing reply is retried until the
' counter runs out, at which point Blad_Odczytu_Danych becomes "tak"; the progress bar Tasma
' follows the retries.
Imports System.IO.Ports
Imports System.Threading
Imports System.Net 'do UDP
Imports System.Net.Sockets 'do UDP
Imports System.Text 'do UDP

Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub X_Test_linii()

        ' Any runtime error is passed over and execution continues with the next statement, so a
        ' failed close, send or conversion does not end the test.
        On Error Resume Next

        Client.Close()
        Client = New UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"
        Dim DataByte() As Byte
        Dim Licznik_odczytu As Integer
        ' The counter is tested before it is decremented, so up to five sends are made: attempts
        ' at 4, 3, 2 and 1 retry, and a failure at 0 sets the error flag. On each retry
        ' Tasma.Value becomes 1, 2, 3 and then 4.
        Licznik_odczytu = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

' Each retry restarts here and clears the reply fields, so values from an earlier reply cannot
' reach the CRC check.
OdczytOdSamego_p:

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

        Dim Transmit_Receive_Thread As Thread
        Dim Server As IPEndPoint
        Dim EB_hex, BB_hex, rozkaz_hex, Numer_kanału_hex As String
        Dim Dana1_hex, Dana2_hex, Dana3_hex, Dana4_hex, Dana5_hex, Dana6_hex, Dana7_hex, Dana8_hex, Dana9_hex, Dana10_hex As String
        Dim Dana11_hex, Dana12_hex, Dana13_hex, Dana14_hex, Dana15_hex, Dana16_hex, Dana17_hex, Dana18_hex, Dana19_hex As String
        Dim CRC_H_hex, CRC_L_hex As String
        Dim Cos_do_wyslania As String


EB_hex = "EB"

BB_hex = "BB"
rozkaz_hex = "50"
Numer_kanału_hex = Dec_Hex(Ktora)

Dana1_hex = "00"
Dana2_hex = "00"
Dana3_hex = "00"
Dana4_hex = "00"
Dana5_hex = "00"

Dana6_hex = "00"
Dana7_hex = "00"
Dana8_hex = "00"
Dana9_hex = "00"
Dana10_hex = "00"
Dana11_hex = "00"
Dana12_hex = "00"
Dana13_hex = "00"
Dana14_hex = "00"
Dana15_hex = "00"
Dana16_hex = "00"
Dana17_hex = "00"
Dana18_hex = "00"
Dana19_hex = "00"

CRC_H_hex = "00"
CRC_L_hex = "00"

' The CRC is computed over the hex text of the whole frame with the CRC slot written as "00" "00".
' The routine leaves its result in CRC_H and CRC_L, which then become the frame's last two bytes.
LiczbaCCITTdoPoliczenia = EB_hex & BB_hex & rozkaz_hex & Numer_kanału_hex & Dana1_hex & Dana2_hex & Dana3_hex & Dana4_hex & Dana5_hex & Dana6_hex & Dana7_hex & Dana8_hex & Dana9_hex & Dana10_hex & Dana11_hex & Dana12_hex & Dana13_hex & Dana14_hex & Dana15_hex & Dana16_hex & Dana17_hex & Dana18_hex & Dana19_hex & CRC_H_hex & CRC_L_hex
LICZENIE_CCITT_ZALVANIX()

CRC_H_hex = Dec_Hex(CRC_H)
CRC_L_hex = Dec_Hex(CRC_L)

        Me.Refresh()

Cos_do_wyslania = Chr(Hex_Dec(EB_hex)) & Chr(Hex_Dec(BB_hex)) & Chr(Hex_Dec(rozkaz_hex)) & Chr(Hex_Dec(Numer_kanału_hex)) & Chr(Hex_Dec(Dana1_hex)) & Chr(Hex_Dec(Dana2_hex)) & Chr(Hex_Dec(Dana3_hex)) & Chr(Hex_Dec(Dana4_hex)) & Chr(Hex_Dec(Dana5_hex)) & Chr(Hex_Dec(Dana6_hex)) & Chr(Hex_Dec(Dana7_hex)) & Chr(Hex_Dec(Dana8_hex)) & Chr(Hex_Dec(Dana9_hex)) & Chr(Hex_Dec(Dana10_hex)) & Chr(Hex_Dec(Dana11_hex)) & Chr(Hex_Dec(Dana12_hex)) & Chr(Hex_Dec(Dana13_hex)) & Chr(Hex_Dec(Dana14_hex)) & Chr(Hex_Dec(Dana15_hex)) & Chr(Hex_Dec(Dana16_hex)) & Chr(Hex_Dec(Dana17_hex)) & Chr(Hex_Dec(Dana18_hex)) & Chr(Hex_Dec(Dana19_hex)) & Chr(Hex_Dec(CRC_H_hex)) & Chr(Hex_Dec(CRC_L_hex))

        Server = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)


        ' The receive thread is started before the send, so it is already running when the reply
        ' comes back.
        Transmit_Receive_Thread = New Thread(AddressOf Me.Receivedata)
        Transmit_Receive_Thread.IsBackground = True
        Transmit_Receive_Thread.Start()

        DataByte = Encoding.Default.GetBytes(Cos_do_wyslania)
        Przyszlo_LAN = ""
        Client.Send(DataByte, DataByte.Length, Server)

        ' DateAndTime.Timer counts seconds since midnight.
        CzasStart = DateAndTime.Timer 'Rozpoczecie odliczania czasu w sek

        ' The wait lasts at most 2 seconds. The second condition ends it if the timer wraps at
        ' midnight: with CzasStart = 86399.5 and the timer now at 0.3, 0.3 + 1 > 86399.5 is false.
        ' DoEvents keeps the form responsive while polling.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart 'Pętla w której czekam na odpowiedż sterownika

            Application.DoEvents()
            ' At least 25 characters are needed. Asc looks only at the first character of the two
            ' taken by Mid, so only the first byte is checked for EB.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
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


                    ' The layout matches the sent frame: the first 23 received bytes followed by
                    ' "0000" for the CRC slot. CRC_H and CRC_L therefore now hold the expected CRC
                    ' of the reply.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit While
                End If
            End If
        End While

        ' The received CRC bytes are compared as hex text with the computed ones. If no reply was
        ' parsed, Od24A and Od25A stay empty, and CRC_H and CRC_L still hold the request's CRC.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            GoTo LaduOdczytanewd
        End If
        If Licznik_odczytu = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo LaduOdczytanewd
        End If

        Licznik_odczytu = Licznik_odczytu - 1
        Tasma.Value = Tasma.Maximum - Licznik_odczytu
        ' The code waits half a second before resending the same frame.
        Sleep(500)

        GoTo OdczytOdSamego_p

LaduOdczytanewd:

        ' The progress bar is cleared on both success and final failure.
        Tasma.Value = 0

    End Sub

End Class
