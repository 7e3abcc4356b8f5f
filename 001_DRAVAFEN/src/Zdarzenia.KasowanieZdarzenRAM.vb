' Sends one 25-byte command frame over UDP to the device at AdresBR:PortBR and waits for a reply
' whose checksum checks out, retrying on failure. Each pass builds the frame as hex text and
' derives its two checksum bytes through LICZENIE_CCITT_ELARM, which works through the form-level
' LiczbaCCITTdoPoliczenia, CRC_H and CRC_L. It then starts Receivedata on a background thread,
' sends the frame, and polls Przyszlo_LAN for the reply. A reply is decoded into the Od fields and
' checked with the same checksum routine. Progress shows in Tasma, and the final outcome is left
' in Blad_Odczytu_Danych.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sends the 25-byte command for device address Ktora to AdresBR on port PortBR. Repeats
    ''' it until a reply with a matching checksum arrives or the attempts run out.
    ''' </summary>
    Private Sub X_Kasowanie_Zdarzen_RAM()
        ' From here on, a failing statement is skipped and execution continues with the next one,
        ' so a bad AdresBR or a failed send raises no error.
        On Error Resume Next
        Client.Close()
        ' The previous socket is closed first so the new one can bind local port PortBR, the same
        ' number used as the remote port below.
        Client = New UdpClient(PortBR)

        Blad_Odczytu_Danych = "nie"
        ' The counter is tested before it is decremented, so 4 allows five sends: failures take it
        ' 4→3→2→1→0, and a failure at 0 sets the error flag. Each retry jumps back to the label
        ' below, keeping this socket and counter.
        Dim Licznik_Powtorzen As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
9999:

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

        ' Clearing the reply text on every pass means the checksum test after the wait loop only
        ' sees text decoded in this pass.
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

        Dim Bajt1 = "EB"
        Dim Bajt2 = "BB"
        Dim Bajt3 As String = "54"
        ' Only the fourth byte varies, carrying Ktora as hex text; the others are fixed or zero.
        Dim Bajt4 As String = Dec_Hex(Ktora)
        Dim Bajt5 = "00"
        Dim Bajt6 = "00"
        Dim Bajt7 = "00"
        Dim Bajt8 = "00"
        Dim Bajt9 = "00"
        Dim Bajt10 = "00"
        Dim Bajt11 = "00"
        Dim Bajt12 = "00"
        Dim Bajt13 = "00"
        Dim Bajt14 = "00"
        Dim Bajt15 = "00"
        Dim Bajt16 = "00"
        Dim Bajt17 = "00"
        Dim Bajt18 = "00"
        Dim Bajt19 = "00"
        Dim Bajt20 = "00"
        Dim Bajt21 = "00"
        Dim Bajt22 = "00"
        Dim Bajt23 = "00"
        Dim Bajt24 = "00"
        Dim Bajt25 = "00"

        ''patrz moduł Funkcje dla BR
        LiczbaCCITTdoPoliczenia = Bajt1 + Bajt2 + Bajt3 + Bajt4 + Bajt5 + Bajt6 + Bajt7 + Bajt8 + Bajt9 + Bajt10 + Bajt11 + Bajt12 + Bajt13 + Bajt14 + Bajt15 + Bajt16 + Bajt17 + Bajt18 + Bajt19 + Bajt20 + Bajt21 + Bajt22 + Bajt23 + Bajt24 + Bajt25
        ' The input is all 25 fields with bytes 24 and 25 still "00"; CRC_H and CRC_L, read right
        ' after the call, then replace those placeholders.
        LICZENIE_CCITT_ELARM()
        Bajt24 = Dec_Hex(CRC_H)
        Bajt25 = Dec_Hex(CRC_L)

        Me.Refresh()
        ' Each hex field becomes one character, giving a 25-byte frame.
        Dim Polecenie_Do_Wyslania As String = Chr(Hex_Dec(Bajt1)) + _
                                              Chr(Hex_Dec(Bajt2)) + _
                                              Chr(Hex_Dec(Bajt3)) + _
                                              Chr(Hex_Dec(Bajt4)) + _
                                              Chr(Hex_Dec(Bajt5)) + _
                                              Chr(Hex_Dec(Bajt6)) + _
                                              Chr(Hex_Dec(Bajt7)) + _
                                              Chr(Hex_Dec(Bajt8)) + _
                                              Chr(Hex_Dec(Bajt9)) + _
                                              Chr(Hex_Dec(Bajt10)) + _
                                              Chr(Hex_Dec(Bajt11)) + _
                                              Chr(Hex_Dec(Bajt12)) + _
                                              Chr(Hex_Dec(Bajt13)) + _
                                              Chr(Hex_Dec(Bajt14)) + _
                                              Chr(Hex_Dec(Bajt15)) + _
                                              Chr(Hex_Dec(Bajt16)) + _
                                              Chr(Hex_Dec(Bajt17)) + _
                                              Chr(Hex_Dec(Bajt18)) + _
                                              Chr(Hex_Dec(Bajt19)) + _
                                              Chr(Hex_Dec(Bajt20)) + _
                                              Chr(Hex_Dec(Bajt21)) + _
                                              Chr(Hex_Dec(Bajt22)) + _
                                              Chr(Hex_Dec(Bajt23)) + _
                                              Chr(Hex_Dec(Bajt24)) + _
                                              Chr(Hex_Dec(Bajt25))

        Dim Ipendpoint As New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
        ' A new background receiver is started on every attempt, before the send; being a
        ' background thread, it does not keep the process alive.
        Dim newthread As New Thread(AddressOf Receivedata)
        newthread.IsBackground = True
        newthread.Start()
        Dim Bin() As Byte = System.Text.Encoding.Default.GetBytes(Polecenie_Do_Wyslania)
        ' Cleared right before sending, so only text that comes in after this datagram is
        ' examined.
        Przyszlo_LAN = ""
        Client.Send(Bin, Bin.Length, Ipendpoint)
        ' DateAndTime.Timer counts seconds since midnight and marks the start of the reply
        ' timeout.
        CzasStart = DateAndTime.Timer


        ' Waits up to 2 seconds. The second test ends the wait if Timer wraps at midnight: with
        ' CzasStart = 86399.5 and Timer back at 0.3, 0.3 + 1 > 86399.5 is false.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            ' Keeps the form processing messages while this loop polls.
            Application.DoEvents()
            ' Text is examined only once at least 25 characters, a full frame, have arrived.
            If Len(Przyszlo_LAN) > 24 Then

                ' Asc reads only the first of the two characters Mid returns, so this tests that
                ' the first byte is 0xEB; any other start is ignored until the timeout.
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


                    ' Each decoded hex field is also stored as a number in Od1–Od25.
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

                    ''patrz moduł Funkcje dla BR
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    ' The reply's checksum is computed like the command's: fields 1–23 plus "0000"
                    ' in place of the two checksum bytes.
                    LICZENIE_CCITT_ELARM()
                    ' The first frame starting with EB ends the wait whether or not its checksum
                    ' matches; a mismatch counts as a failed attempt below.
                    Exit While

                End If
            End If
        End While

        ' Because & binds tighter than =, the two concatenated strings are compared. Without a
        ' decoded reply, CRC_H and CRC_L still hold the outgoing frame's checksum from this pass.
        If (Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then GoTo 9996
        If Licznik_Powtorzen = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo 9996
        End If
        Licznik_Powtorzen = Licznik_Powtorzen - 1

        ' After each failed attempt the bar advances: a counter of 3 shows 1, down to a counter of
        ' 0 showing 4, the maximum.
        Tasma.Value = Tasma.Maximum - Licznik_Powtorzen
        Sleep(500)
        GoTo 9999

9996:

        ' Both success and exhausted retries end here; they differ only in Blad_Odczytu_Danych,
        ' which is "nie" from the start and becomes "tak" only on exhaustion.
        Tasma.Value = 0

    End Sub

End Class
