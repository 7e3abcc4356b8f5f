' Sends a 25-byte query frame over UDP to the address and port in AdresBR and PortBR, then waits
' for a 25-byte reply whose trailing CRC matches a CRC computed locally with LICZENIE_CCITT_ELARM.
' Each attempt clears the shared Od fields and Przyszlo_LAN, builds the frame and its CRC, starts
' a background Receivedata thread and polls Przyszlo_LAN for up to two seconds. A reply that
' checks out ends the test. Repeated failures set Blad_Odczytu_Danych to "tak", and the Tasma
' progress bar tracks the retries.
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub X_Test_linii()
        ' Any runtime error continues at the next statement, so a failing Close, Send or parse
        ' does not leave the retry loop.
        On Error Resume Next
        Client.Close()
        ' The socket is bound locally to PortBR, the same number used as the remote port.
        Client = New UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"
        Dim b() As Byte
        ' Retry budget: a failure with i at 4, 3, 2, 1 counts down and moves the bar to 1..4, and
        ' a fifth failure with i = 0 sets the error flag, so at most five sends are made.
        Dim i As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
            Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Przyszlo_LAN = ""
            Dim thrdUDPListener As Threading.Thread
            Dim ConnectTo As IPEndPoint
            Dim Bajt1 As String = "EB"
            Dim Bajt10, Bajt11, Bajt12, Bajt13, Bajt14, Bajt15, Bajt16, Bajt17, Bajt18, Bajt19 As String
            Dim Bajt2 As String = "BB"
            Dim Bajt20, Bajt21, Bajt22, Bajt23, Bajt24, Bajt25 As String
            Dim Bajt3 As String = "50"
            ' Only the fourth byte varies, carrying Ktora in hex. Bytes 5 to 25 are zero.
            Dim Bajt4 As String = Dec_Hex(Ktora)
            Dim Bajt5 As String = "00"
            Dim Bajt6 As String = "00"
            Dim Bajt7 As String = "00"
            Dim Bajt8 As String = "00"
            Dim Bajt9 As String = "00"
            Bajt10 = "00" : Bajt11 = "00" : Bajt12 = "00" : Bajt13 = "00" : Bajt14 = "00" : Bajt15 = "00" : Bajt16 = "00" : Bajt17 = "00" : Bajt18 = "00" : Bajt19 = "00"
            Bajt20 = "00" : Bajt21 = "00" : Bajt22 = "00" : Bajt23 = "00" : Bajt24 = "00" : Bajt25 = "00"
            LiczbaCCITTdoPoliczenia = Bajt1 & Bajt2 & Bajt3 & Bajt4 & Bajt5 & Bajt6 & Bajt7 & Bajt8 & Bajt9 & Bajt10 & Bajt11 & Bajt12 & Bajt13 & Bajt14 & Bajt15 & Bajt16 & Bajt17 & Bajt18 & Bajt19 & Bajt20 & Bajt21 & Bajt22 & Bajt23 & Bajt24 & Bajt25
            LICZENIE_CCITT_ELARM()
            ' CRC_H and CRC_L, as left by LICZENIE_CCITT_ELARM, become the last two frame bytes.
            Bajt24 = Dec_Hex(CRC_H)
            Bajt25 = Dec_Hex(CRC_L)
            Refresh()
            Dim Ramka As String = Chr(Hex_Dec(Bajt1)) & Chr(Hex_Dec(Bajt2)) & Chr(Hex_Dec(Bajt3)) & Chr(Hex_Dec(Bajt4)) & Chr(Hex_Dec(Bajt5)) & Chr(Hex_Dec(Bajt6)) & Chr(Hex_Dec(Bajt7)) & Chr(Hex_Dec(Bajt8)) & Chr(Hex_Dec(Bajt9)) & Chr(Hex_Dec(Bajt10)) & Chr(Hex_Dec(Bajt11)) & Chr(Hex_Dec(Bajt12)) & Chr(Hex_Dec(Bajt13)) & Chr(Hex_Dec(Bajt14)) & Chr(Hex_Dec(Bajt15)) & Chr(Hex_Dec(Bajt16)) & Chr(Hex_Dec(Bajt17)) & Chr(Hex_Dec(Bajt18)) & Chr(Hex_Dec(Bajt19)) & Chr(Hex_Dec(Bajt20)) & Chr(Hex_Dec(Bajt21)) & Chr(Hex_Dec(Bajt22)) & Chr(Hex_Dec(Bajt23)) & Chr(Hex_Dec(Bajt24)) & Chr(Hex_Dec(Bajt25))
            ConnectTo = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
            ' A new background listener is started on each attempt. IsBackground keeps it from
            ' holding the process open at exit.
            thrdUDPListener = New System.Threading.Thread(AddressOf Receivedata)
            thrdUDPListener.IsBackground = True
            thrdUDPListener.Start()
            b = System.Text.Encoding.Default.GetBytes(Ramka)
            ' Cleared right before sending, so only data arriving after this send can satisfy the
            ' wait loop.
            Przyszlo_LAN = ""
            Client.Send(b, b.Length, ConnectTo)
            CzasStart = DateAndTime.Timer()
            ' Waits at most two seconds. The second condition ends the wait if DateAndTime.Timer
            ' wraps at midnight: with CzasStart = 86399.5 and Timer back at 0.2, 1.2 > 86399.5 is
            ' false.
            Do While (CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart)
                Application.DoEvents()
                ' A reply needs at least 25 characters. Asc reads only the first character of the
                ' two taken by Mid, so this tests that the first byte is EB.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
                        Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) : Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) : Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) : Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))) : Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) : Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1))) : Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) : Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))) : Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1))) : Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                        Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) : Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1))) : Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) : Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))) : Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1))) : Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))) : Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) : Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1))) : Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                        Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))) : Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1))) : Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))) : Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) : Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))) : Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
                        Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A) : Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A) : Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A) : Od25 = Hex_Dec(Od25A)
                        ' The CRC is recomputed over received bytes 1 to 23 plus the zero
                        ' placeholder, matching how the outgoing CRC was built.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ELARM()
                        Exit Do
                    End If
                End If
            Loop
            ' Without a valid reply Od24A and Od25A keep the empty strings set at the top of the
            ' pass, so the attempt is treated as failed.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            Else
                If i = 0 Then
                    Blad_Odczytu_Danych = "tak" : Exit Do
                End If
                i = i - 1 : Tasma.Value = Tasma.Maximum - i
                ' Pauses half a second before the next attempt.
                Sleep(500)
            End If
        Loop
        ' The bar is reset whether the test passed or failed.
        Tasma.Value = 0
    End Sub

End Class
