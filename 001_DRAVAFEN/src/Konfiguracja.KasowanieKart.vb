' Sends a fixed command frame (sender EB, receiver BB, command 55, then the line number from
' Ktora) over UDP to AdresBR on PortBR, and waits for a reply that carries a checksum, trying up
' to five times. On each attempt a background Receivedata thread is started while the method polls
' the shared Przyszlo_LAN string, and the reply bytes are copied into the Od and OdA fields. The
' CRC routine LICZENIE_CCITT_ZALVANIX is driven through shared fields: LiczbaCCITTdoPoliczenia is
' set first, then CRC_H and CRC_L are read. A match shows a message box; exhausting the attempts
' sets Blad_Odczytu_Danych to "tak", and the Tasma bar shows how many attempts have been used.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub X_Kasowanie_Kart()
        ' Errors resume at the next statement, so a failing step such as the send or a parse is
        ' skipped, and that attempt still ends in the timed wait and the retry logic.
        On Error Resume Next
        Client.Close()
        ' The socket is recreated bound to local port PortBR, the same number used as the remote
        ' port below, so replies sent back to that port reach this client.
        Client = New System.Net.Sockets.UdpClient(PortBR)
        ' "nie" stays unless every attempt fails, when it becomes "tak".
        Blad_Odczytu_Danych = "nie"
        Dim sendarr() As Byte
        Dim danewyslane As String
        Dim ReceiveThread As System.Threading.Thread : Dim RemoteIpEndPoint As System.Net.IPEndPoint
        ' Proby counts the retries left. Failures take it to 3, 2, 1 and 0, and the fifth failure
        ' finds 0 and stops, so at most five frames are sent.
        Dim Proby As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' All reply fields are cleared on each attempt, so values from an earlier attempt
            ' cannot pass as a new reply.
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
            Dim x_Nadawca As String = "EB"
            Dim x_Odbiorca As String = "BB"
            ' =====================000 EB BB 55 1A 00 00 00 00 00| 00 00 00 00 00 00 00 00 00 00 00 00 00 
            Dim x_Rozkaz As String = "55"
            ' Ktora goes into the frame as one hex byte through Dec_Hex.
            Dim x_Linia As String = Dec_Hex(Ktora)
            Dim x_0 As String = "00" : Dim x_1 As String = "00"
            Dim x_2 As String = "00" : Dim x_3 As String = "00"
            Dim x_4 As String = "00" : Dim x_5 As String = "00"
            Dim x_6 As String = "00" : Dim x_7 As String = "00"
            Dim x_8 As String = "00" : Dim x_9 As String = "00"
            Dim x_10 As String = "00" : Dim x_11 As String = "00"
            Dim x_12 As String = "00" : Dim x_13 As String = "00"
            Dim x_14 As String = "00" : Dim x_15 As String = "00"
            Dim x_16 As String = "00" : Dim x_17 As String = "00"
            Dim x_18 As String = "00" : Dim x_19 As String = "00"
            Dim x_20 As String = "00"
            ' The CRC input is 25 bytes: 4 header bytes, 19 zero data bytes (x_0 to x_18) and two
            ' zero bytes, x_19 and x_20, standing where the CRC will go. The reply is checked by
            ' the same rule below.
            LiczbaCCITTdoPoliczenia = x_Nadawca & x_Odbiorca & x_Rozkaz & x_Linia & x_0 & x_1 & x_2 & x_3 & x_4 & x_5 & x_6 & x_7 & x_8 & x_9 & x_10 & x_11 & x_12 & x_13 & x_14 & x_15 & x_16 & x_17 & x_18 & x_19 & x_20
            ' Works from LiczbaCCITTdoPoliczenia and leaves its result in CRC_H and CRC_L, which
            ' are read next.
            LICZENIE_CCITT_ZALVANIX()
            Dim x_CRC_H As String = Dec_Hex(CRC_H)
            Dim x_CRC_L As String = Dec_Hex(CRC_L)
            Me.Refresh()
            ' The sent frame is 25 bytes: the header, x_0 to x_18, then the CRC high and low bytes
            ' in place of x_19 and x_20.
            danewyslane = "" & Chr(Hex_Dec(x_Nadawca)) & Chr(Hex_Dec(x_Odbiorca)) & Chr(Hex_Dec(x_Rozkaz)) & Chr(Hex_Dec(x_Linia)) & Chr(Hex_Dec(x_0)) & Chr(Hex_Dec(x_1)) & Chr(Hex_Dec(x_2)) & Chr(Hex_Dec(x_3)) & Chr(Hex_Dec(x_4)) & Chr(Hex_Dec(x_5)) & Chr(Hex_Dec(x_6)) & Chr(Hex_Dec(x_7)) & Chr(Hex_Dec(x_8)) & Chr(Hex_Dec(x_9)) & Chr(Hex_Dec(x_10)) & Chr(Hex_Dec(x_11)) & Chr(Hex_Dec(x_12)) & Chr(Hex_Dec(x_13)) & Chr(Hex_Dec(x_14)) & Chr(Hex_Dec(x_15)) & Chr(Hex_Dec(x_16)) & Chr(Hex_Dec(x_17)) & Chr(Hex_Dec(x_18)) & Chr(Hex_Dec(x_CRC_H)) & Chr(Hex_Dec(x_CRC_L))
            RemoteIpEndPoint = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), PortBR)
            ' The receive thread starts before the send so the reply is not missed, and as a
            ' background thread it does not keep the process alive.
            ReceiveThread = New System.Threading.Thread(AddressOf Receivedata)
            ReceiveThread.IsBackground = True
            ReceiveThread.Start()
            ' Each character becomes one byte through the system default code page.
            sendarr = System.Text.Encoding.Default.GetBytes(danewyslane)
            ' Cleared right before the send, so the wait loop sees only data that arrives for this
            ' attempt.
            Przyszlo_LAN = ""
            Client.Send(sendarr, sendarr.Length, RemoteIpEndPoint)
            CzasStart = DateAndTime.Timer
            ' Waits up to 2 seconds. Timer counts seconds since midnight, so the second test ends
            ' the wait if the clock wraps: with a start of 86399.5 and Timer at 0.3 after
            ' midnight, 0.3 + 1 is below the start.
            Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
                ' Keeps the form responsive while polling.
                Application.DoEvents()
                ' At least 25 characters are needed, the full reply length.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Asc reads only the first of the two characters, so this checks that the
                    ' first byte is EB.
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
                        ' Uses the same rule as the request, bytes 1 to 23 followed by two zero
                        ' bytes, so the result can be compared with the CRC received in bytes 24
                        ' and 25.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop
            ' The attempt succeeds only when the received CRC bytes match the CRC just recomputed
            ' from the reply.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                MsgBox("Polecenie wykonane", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Zalvanix")
                Exit Do
            End If
            If Proby = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            ' The bar shows the failures so far: after the first failure Proby is 3, so the value
            ' is 1, and after the fourth it reaches 4, the maximum.
            Proby = Proby - 1 : Tasma.Value = Tasma.Maximum - Proby
            ' Pauses 500 ms before sending again.
            Sleep(500)
        Loop
        ' The bar is reset whatever the outcome.
        Tasma.Value = 0
    End Sub
End Class
