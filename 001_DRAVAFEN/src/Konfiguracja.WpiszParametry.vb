' Sends a 25-byte parameter frame to a device over UDP and waits for a 25-byte reply whose CRC
' checks out, retrying until one does or the attempts run out. The frame is built twice from the
' same two-digit hex strings. The first copy is concatenated text for the CCITT routine, with "00"
' placeholders for the two CRC bytes. The second is one character per byte, for sending. The reply
' is polled from the shared field Przyszlo_LAN while the started Receivedata thread runs, and the
' results land in the shared Od fields and Blad_Odczytu_Danych.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Thread
Imports EncDec

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub X_Wpisz_parametry_uzytkownika()

        ' Any runtime error continues at the next statement, so a failing step, such as Close on a
        ' Client that is Nothing, does not stop the retry loop.
        On Error Resume Next

        Client.Close()

        ' A fresh client bound to local port PortBR replaces the closed one on each call, and
        ' PortBR is also the destination port used below.
        Client = New UdpClient(PortBR)

        ' Reset to "nie" here and set to "tak" only when every attempt fails, so callers should
        ' read it after this returns.
        Blad_Odczytu_Danych = "nie"

        Dim buff As [Byte]() 'służy do wysyłania komunikatów
        ' Retry counter: attempts run with i = 4, 3, 2, 1, 0, five in all, and the progress bar
        ' maximum of 4 matches the four retries.
        Dim i As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

        ' Each pass is one attempt: clear the results, build and send the frame, wait up to two
        ' seconds, then check the reply CRC.
        Do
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

            Dim Ramka As String
            Dim ReceiveThread As Thread  'wysylanie i odbior LAN
            Dim server As IPEndPoint  'wysylanie i odbior LAN

            Dim Preambula As String = "EB"
            Dim Startword As String = "BB"
            Dim NrKomunikatuA As String = "52"

            ' Par1 to Par20 must each hold a two-digit hex string, because Hex_Dec reads only two
            ' characters and the CRC text assumes two per byte.
            Dim ParametrIJA As String = Par1
            Dim ParametrR1A As String = Par2
            Dim ParametrR2A As String = Par3
            Dim ParametrR3A As String = Par4
            Dim ParametrR4A As String = Par5
            Dim ParametrMW As String = Par6

            Dim Parametr1A As String = Par7
            Dim Parametr2A As String = Par8
            Dim Parametr3A As String = Par9
            Dim Parametr4A As String = Par10
            Dim Parametr5A As String = Par11
            Dim Parametr6A As String = Par12
            Dim Parametr7A As String = Par13
            Dim Parametr8A As String = Par14
            Dim Parametr9A As String = Par15
            Dim Parametr10A As String = Par16
            Dim Parametr11A As String = Par17
            Dim Parametr12A As String = Par18
            Dim Parametr13A As String = Par19
            Dim Parametr14A As String = Par20

            ' Zero placeholders keep the CRC input at 25 byte positions, matching the "0000" tail
            ' used when checking replies.
            Dim CRC1 As String = "00"
            Dim CRC2 As String = "00"

            LiczbaCCITTdoPoliczenia = Preambula & Startword & NrKomunikatuA & ParametrIJA & ParametrR1A & ParametrR2A & ParametrR3A & ParametrR4A & ParametrMW & Parametr1A & Parametr2A & Parametr3A & Parametr4A & Parametr5A & Parametr6A & Parametr7A & Parametr8A & Parametr9A & Parametr10A & Parametr11A & Parametr12A & Parametr13A & Parametr14A & CRC1 & CRC2
            ' Its result is read from CRC_H and CRC_L immediately after this call.
            LICZENIE_CCITT_ZALVANIX()

            CRC1 = Dec_Hex(CRC_H)
            CRC2 = Dec_Hex(CRC_L)

            Me.Refresh()

            ' Each hex pair becomes one character; for example, "EB" gives Hex_Dec 235 and then
            ' Chr(235). The frame is therefore 25 characters, with the two CRC bytes last.
            Ramka = Chr(Hex_Dec(Preambula)) & Chr(Hex_Dec(Startword)) & Chr(Hex_Dec(NrKomunikatuA)) & Chr(Hex_Dec(ParametrIJA)) & Chr(Hex_Dec(ParametrR1A)) & Chr(Hex_Dec(ParametrR2A)) & Chr(Hex_Dec(ParametrR3A)) & Chr(Hex_Dec(ParametrR4A)) & Chr(Hex_Dec(ParametrMW)) & Chr(Hex_Dec(Parametr1A)) & Chr(Hex_Dec(Parametr2A)) & Chr(Hex_Dec(Parametr3A)) & Chr(Hex_Dec(Parametr4A)) & Chr(Hex_Dec(Parametr5A)) & Chr(Hex_Dec(Parametr6A)) & Chr(Hex_Dec(Parametr7A)) & Chr(Hex_Dec(Parametr8A)) & Chr(Hex_Dec(Parametr9A)) & Chr(Hex_Dec(Parametr10A)) & Chr(Hex_Dec(Parametr11A)) & Chr(Hex_Dec(Parametr12A)) & Chr(Hex_Dec(Parametr13A)) & Chr(Hex_Dec(Parametr14A)) & Chr(Hex_Dec(CRC1)) & Chr(Hex_Dec(CRC2))

            server = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
            ReceiveThread = New Thread(AddressOf Receivedata)
            ReceiveThread.IsBackground = True
            ReceiveThread.Start()

            ' Sending depends on this encoding turning each character back into one byte of the
            ' same value, which keeps the datagram at 25 bytes.
            buff = System.Text.Encoding.Default.GetBytes(Ramka)
            ' Cleared just before sending, so the wait loop only parses data that arrives for this
            ' frame.
            Przyszlo_LAN = ""
            Client.Send(buff, buff.Length, server)

            CzasStart = Microsoft.VisualBasic.Timer
            ' Timer counts seconds since midnight. The first test gives a two-second window, and
            ' the second ends the wait if Timer wraps to zero at midnight. DoEvents keeps the form
            ' responsive meanwhile.
            While CzasStart + 2 > Microsoft.VisualBasic.Timer And Microsoft.VisualBasic.Timer + 1 > CzasStart
                System.Windows.Forms.Application.DoEvents()
                ' At least 25 characters are needed before parsing, and any characters beyond the
                ' 25th are ignored.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Asc reads only the first character, so this checks that the reply starts
                    ' with the same EB preamble the outgoing frame uses.
                    If (Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB") Then
                        ' Each reply byte is stored as two-digit hex text here and then converted
                        ' to a number below.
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

                        ' Bytes 1 to 23 plus a zeroed CRC field, the same layout used when
                        ' computing the outgoing frame's CRC.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit While
                    End If
                End If
            End While

            ' Passes only when reply bytes 24 and 25 equal the CRC computed over the reply's first
            ' 23 bytes. All of Od1A to Od25A are cleared at the top of each attempt, so an attempt
            ' with no reply fails.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            End If

            ' After the fifth failed attempt the error flag is set and the loop ends.
            If i = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            i = i - 1

            ' Progress shows completed retries; for example, after the first failure i is 3, so
            ' the bar reads 1.
            Tasma.Value = Tasma.Maximum - i

            ' Half-second pause before the frame is resent.
            Sleep(500)

        Loop

        ' The bar is cleared whether the exchange succeeded or failed.
        Tasma.Value = 0

    End Sub

    ''' <summary>
    ''' Formats a value as at least two uppercase hex digits; for example, 11 gives "B", which is
    ''' padded to "0B". Values above 255 give more than two digits.
    ''' </summary>
    Function Dec_Hex(ByVal Znak)

        On Error Resume Next

        Dim Wynik As String
        Wynik = Hex(Znak)
        If Len(Wynik) < 2 Then
            Wynik = "0" & Wynik
        End If
        Return Wynik

    End Function

    ''' <summary>
    ''' Reads up to two hex digits by mapping uppercase A to F to 10 to 15 and converting the rest
    ''' numerically. For example, "EB" gives 14*16+11 = 235. A single digit is read alone, an empty
    ''' string gives 0, and characters after the second are ignored.
    ''' </summary>
    Function Hex_Dec(ByVal Znak)

        On Error Resume Next

        Dim Wynik As Int16
        Dim Cyfra1 As String
        Dim Cyfra2 As String

        Wynik = 0
        If (Len(Znak) > 1) Then
            Cyfra1 = Mid(Znak, 1, 1)

            If Cyfra1 = "A" Then
                Cyfra1 = "10"
            ElseIf Cyfra1 = "B" Then
                Cyfra1 = "11"
            ElseIf Cyfra1 = "C" Then
                Cyfra1 = "12"
            ElseIf Cyfra1 = "D" Then
                Cyfra1 = "13"
            ElseIf Cyfra1 = "E" Then
                Cyfra1 = "14"
            ElseIf Cyfra1 = "F" Then
                Cyfra1 = "15"
            End If

            Cyfra2 = Mid(Znak, 2, 1)

            If Cyfra2 = "A" Then
                Cyfra2 = "10"
            ElseIf Cyfra2 = "B" Then
                Cyfra2 = "11"
            ElseIf Cyfra2 = "C" Then
                Cyfra2 = "12"
            ElseIf Cyfra2 = "D" Then
                Cyfra2 = "13"
            ElseIf Cyfra2 = "E" Then
                Cyfra2 = "14"
            ElseIf Cyfra2 = "F" Then
                Cyfra2 = "15"
            End If


            Wynik = CDbl(Cyfra1) * 16 + CDbl(Cyfra2)
        ElseIf Len(Znak) = 1 Then

            Cyfra2 = Znak
            If Cyfra2 = "A" Then
                Cyfra2 = "10"
            ElseIf Cyfra2 = "B" Then
                Cyfra2 = "11"
            ElseIf Cyfra2 = "C" Then
                Cyfra2 = "12"
            ElseIf Cyfra2 = "D" Then
                Cyfra2 = "13"
            ElseIf Cyfra2 = "E" Then
                Cyfra2 = "14"
            ElseIf Cyfra2 = "F" Then
                Cyfra2 = "15"
            End If

            Wynik = CShort(Cyfra2)
        ElseIf Len(Znak) = 0 Then

            Wynik = 0

        End If
        Return Wynik

    End Function

End Class
