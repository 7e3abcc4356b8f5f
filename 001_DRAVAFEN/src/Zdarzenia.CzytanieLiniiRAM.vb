' Reads stored records from a device over UDP, one 25-byte request and 25-byte reply per record,
' and appends each reply as hex text to a per-record file and to tmp.txt. Each pass after label 20
' clears the parsed fields, builds a request carrying Ktora and a three-byte address with a CCITT
' checksum from LICZENIE_CCITT_ELARM, sends it and polls Przyszlo_LAN for the reply. A reply whose
' checksum fails is retried up to 20 times, with the progress bar showing the attempts. For types
' E1 to E4 the address then steps by 16 until the whole range is read. Failures are reported
' through Blad_Odczytu_Danych = "tak".
Imports System.Threading

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub X_Czytanie_linii_RAM()
        ' Errors do not stop the method; only the file writes are checked, through Err at the end.
        On Error Resume Next
        Client.Close()
        ' The socket is bound locally to PortBR, the same port the request is sent to.
        Client = New System.Net.Sockets.UdpClient(PortBR)
        Dim ReceiveThread As System.Threading.Thread
        Tasma.Maximum = 21
        Tasma.Value = 0
        ' Odczytane and Liczba_prob are set before label 20, so the record count and the remaining
        ' retries carry over each GoTo 20.
        Dim Odczytane As Short = 0
        Blad_Odczytu_Danych = "nie"
        Dim Liczba_prob As Integer = 20
        Tasma.Value = 0

        Adres_HHI = 0
        Adres_HI = 0
        Adres_LO = 0

20:
        ' Label 20 starts every attempt: a retry or the next address resets all reply fields, so
        ' stale bytes from an earlier reply cannot pass the checks below.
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



        Dim s1 As String = "EB"
        Dim s2 As String = "BB"
        Dim s3 As String = "58"
        Dim s4 As String = Dec_Hex(Ktora)

        Dim s5 As String = Dec_Hex(Adres_HHI)
        Dim s6 As String = Dec_Hex(Adres_HI)
        Dim s7 As String = Dec_Hex(Adres_LO)

        Dim s8 As String = "00"
        Dim s9 As String = "00"
        Dim s10 As String = "00"
        Dim s11 As String = "00"
        Dim s12 As String = "00"
        Dim s13 As String = "00"
        Dim s14 As String = "00"
        Dim s15 As String = "00"
        Dim s16 As String = "00"
        Dim s17 As String = "00"
        Dim s18 As String = "00"
        Dim s19 As String = "00"
        Dim s20 As String = "00"
        Dim s21 As String = "00"
        Dim s22 As String = "00"
        Dim s23 As String = "00"
        Dim S24 As String = "00"
        Dim S25 As String = "00"
        ' The checksum is computed over the hex text of the whole frame with its last two bytes
        ' still "00", and CRC_H and CRC_L are read back as the result.
        LiczbaCCITTdoPoliczenia = s1 + s2 + s3 + s4 + s5 + s6 + s7 + s8 + s9 + s10 + s11 + s12 + s13 + s14 + s15 + s16 + s17 + s18 + s19 + s20 + s21 + s22 + s23 + S24 + S25
        LICZENIE_CCITT_ELARM()
        S24 = Dec_Hex(CRC_H)
        S25 = Dec_Hex(CRC_L)

        Refresh()
        ' Each hex pair becomes one character, and the string is turned into bytes with the
        ' default encoding at the send.
        Dim Ramka As String = Chr(Hex_Dec(s1)) + Chr(Hex_Dec(s2)) + Chr(Hex_Dec(s3)) + Chr(Hex_Dec(s4)) + Chr(Hex_Dec(s5)) + Chr(Hex_Dec(s6)) + Chr(Hex_Dec(s7)) + Chr(Hex_Dec(s8)) + Chr(Hex_Dec(s9)) + Chr(Hex_Dec(s10)) + Chr(Hex_Dec(s11)) + Chr(Hex_Dec(s12)) + Chr(Hex_Dec(s13)) + Chr(Hex_Dec(s14)) + Chr(Hex_Dec(s15)) + Chr(Hex_Dec(s16)) + Chr(Hex_Dec(s17)) + Chr(Hex_Dec(s18)) + Chr(Hex_Dec(s19)) + Chr(Hex_Dec(s20)) + Chr(Hex_Dec(s21)) + Chr(Hex_Dec(s22)) + Chr(Hex_Dec(s23)) + Chr(Hex_Dec(S24)) + Chr(Hex_Dec(S25))

        Dim EndP As New Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), PortBR)

        ReceiveThread = New System.Threading.Thread(AddressOf Receivedata)

        ReceiveThread.IsBackground = True
        ReceiveThread.Start()
        Dim buff As Byte()
        buff = System.Text.Encoding.Default.GetBytes(Ramka)
        ' Cleared before sending, so that only the reply to this request is parsed.
        Przyszlo_LAN = ""
        Client.Send(buff, buff.Length, EndP)
        CzasStart = DateAndTime.Timer
        ' Waits at most 3 seconds. The second test ends the wait early if Timer, counted in
        ' seconds since midnight, wraps past midnight and drops below CzasStart minus 1. DoEvents
        ' keeps the form responsive while polling.
        While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer + 1 > CzasStart
            Application.DoEvents()
            ' The reply is parsed only once more than 24 characters are present.
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first character, so this accepts a reply whose first byte is
                ' EC.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EC" Then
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
                    ' The reply is checked the same way the request was built: its first 23 bytes,
                    ' with the two checksum bytes replaced by "0000".
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    LICZENIE_CCITT_ELARM()
                    Exit While
                End If
            End If
        End While

        ' With no accepted reply, Od24A and Od25A are still empty from the reset, and CRC_H and
        ' CRC_L still hold the request's checksum, so a timeout is handled here as a failed
        ' attempt.
        If (Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
            ' The retries count for each record on its own.
            Liczba_prob = 20
        Else
            If Liczba_prob <> 0 Then
                Liczba_prob = Liczba_prob - 1
                ' Progress shows the attempts used: after the first failure Liczba_prob is 19, so the
                ' bar is at 2 of 21.
                Tasma.Value = Tasma.Maximum - Liczba_prob

                Sleep(1000)
                ' The addresses are unchanged, so the same request is sent again.
                GoTo 20
            Else
                ' All 20 attempts failed for this record, and earlier records stay written.
                Blad_Odczytu_Danych = "tak"
                Exit Sub
            End If
        End If
        Tasma.Value = 0
        ' Reading stops on a record whose second byte's hex starts with E and whose bytes 7 to 13
        ' are all zero, but only once at least DoOdczytania records have been counted. Otherwise
        ' even such a record is stored.
        If Mid(Od2A, 1, 1) = "E" And Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A = "00000000000000" And Odczytane >= CInt(DoOdczytania.Text) Then
            Exit Sub
        Else
            Odczytane = Odczytane + 1

            Odczytanych.Text = Odczytane
            Odczytanych.Refresh()


            txtRekord.Text = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + Od24A + Od25A
            txtRekord.Refresh()




            Err.Clear()
            ' Bytes 14 to 16 of the record, prefixed by "20", name the file under Rptxt, so
            ' records are grouped by those bytes. Err was cleared just above, so a failure in
            ' either write shows at the check below.
            FileOpen(1, FolderPlikow + "\Rptxt\20" + Od14A + Od15A + Od16A + ".txt", OpenMode.Append)
            PrintLine(1, Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + Od24A + Od25A)
            FileClose(1)
            ' tmp.txt collects every record of the read in one file.
            FileOpen(2, FolderPlikow + "\tmp.txt", OpenMode.Append)
            PrintLine(2, Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + Od24A + Od25A)
            FileClose(2)
            ' A record that could not be stored ends the read as an error, so nothing is erased.
            If Err.Number <> 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Sub
            End If
            ' Only these device types are read across the address range.
            If TypBR = "E1" Or TypBR = "E2" Or TypBR = "E3" Or TypBR = "E4" Then
                ' The three bytes act as one counter stepped by 16 with carry. For example, HHI 1,
                ' HI 255, LO 240 becomes LO 256, so HI becomes 256, and the result is HHI 2, HI 0,
                ' LO 0.
                Adres_LO = Adres_LO + 16
                If Adres_LO = 256 Then
                    Adres_HI = Adres_HI + 1
                    Adres_LO = 0
                    If Adres_HI = 256 Then
                        Adres_HHI = Adres_HHI + 1
                        Adres_HI = 0
                    End If
                End If
                ' Address 2/0/0 is one past the last block, so blocks from 0 to HHI 1, HI 255, LO
                ' 240 are read: 8192 blocks of 16.
                If Adres_HHI = 2 And Adres_HI = 0 And Adres_LO = 0 Then
                    Exit Sub
                Else
                    GoTo 20


                End If


            Else
                ' Other types read only the record at address 0.
                Exit Sub
            End If
        End If
    End Sub

End Class
