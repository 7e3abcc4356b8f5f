' Handles the configuration form's exit, erasing the controller's event and card memory after
' confirmation, loading the gate list from the database, and setting the controller's clock over
' UDP. X_Ustaw_Czas builds a 25-byte frame and signs it with LICZENIE_CCITT_ZALVANIX. It then
' sends the frame to AdresBR:PortBR and starts Receivedata on a background thread, which stores
' the reply in the shared field Przyszlo_LAN. The sending loop polls that field, checks the
' reply's CRC with the same routine and retries. The CRC routine reads LiczbaCCITTdoPoliczenia and
' leaves its result in CRC_H and CRC_L, so each call must be set up first and read afterwards.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports ADODB

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores both checkbox states as "tak" or "nie" under the "Properties" section keyed by the
    ''' application title, then closes the form; On Error Resume Next lets Close run even if a
    ''' SaveSetting call fails.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles Klawisz_Koniec.Click
        On Error Resume Next
        If odczyt_po_uruchomieniu.Checked = True Then
            SaveSetting(My.Application.Info.Title, "Properties", "odczyt_po_uruchomieniu", "tak")
        Else
            SaveSetting(My.Application.Info.Title, "Properties", "odczyt_po_uruchomieniu", "nie")
        End If
        If czy_exportowac_dane.Checked = True Then
            SaveSetting(My.Application.Info.Title, "Properties", "czy_exportowac_dane", "tak")
        Else
            SaveSetting(My.Application.Info.Title, "Properties", "czy_exportowac_dane", "nie")
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Runs on its own thread and blocks until one datagram arrives on Client, then turns its bytes
    ''' into a string with Encoding.Default and hands it to the polling loop in X_Ustaw_Czas through
    ''' Przyszlo_LAN. Any exception, such as the one a blocked receive gets when the socket is
    ''' closed, is swallowed and leaves Przyszlo_LAN unchanged.
    ''' </summary>
    Private Sub Receivedata()
        Try
            Dim data() As Byte = Client.Receive(Nothing)
            Dim msg As String
            msg = Encoding.Default.GetString(data, 0, data.Length)
            Przyszlo_LAN = msg
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Computes a 16-bit CRC with polynomial 0x1021 over the hex string LiczbaCCITTdoPoliczenia,
    ''' two characters per byte, keeping the register as two bytes in CRC_H and CRC_L. Message bits
    ''' are shifted in at the low end, so the input must end with two zero bytes ("0000") for the
    ''' register to hold the final CRC. An empty input leaves both bytes at 255.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ZALVANIX()
        On Error Resume Next
        Dim i, z As Short
        Dim Liczba_bajtow As Integer
        Dim Liczba_ktora, CRC_Roboczy_H As String
        ' The register starts at 0xFFFF.
        CRC_H = 255
        CRC_L = 255
        Liczba_bajtow = Len(LiczbaCCITTdoPoliczenia)
        For i = 1 To Liczba_bajtow Step 2
            Liczba_ktora = Mid(LiczbaCCITTdoPoliczenia, i, 2)
            Liczba_ktora = Hex_Dec(Liczba_ktora)
            ' One pass per bit, most significant first; Liczba_ktora is shifted left at the end of
            ' each pass so its top bit is always the next one.
            For z = 8 To 1 Step -1
                ' When the top register bit is set, the XOR with 136/16 (0x8810) clears that bit
                ' and applies 0x1021 shifted right by one; the polynomial's low bit is applied by
                ' inverting the incoming data bit below. Example: register 0xFFFF, first bit of
                ' 0xEB: 255 xor 136 = 119, 255 xor 16 = 239, and the shift gives CRC_H 239 and
                ' CRC_L 222 (478 mod 256, data bit 1 inverted to 0). That is 0xEFDE, the same as
                ' ((0xFFFF shl 1) or 1) xor 0x1021.
                If CRC_H > 127 Then
                    CRC_H = CRC_H Xor 136
                    CRC_L = CRC_L Xor 16
                    ' The top bit of CRC_L carries into the low bit of CRC_H, so the two bytes
                    ' shift as one 16-bit register.
                    If CRC_L > 127 Then
                        CRC_H = CRC_H * 2 Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256

                    End If
                    If Liczba_ktora > 127 Then
                        CRC_L = CRC_L * 2 Mod 256
                    Else
                        CRC_L = CRC_L * 2 Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    ' When the top bit is clear there is no polynomial XOR, only a plain shift
                    ' with the data bit moved in unchanged.
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0
                    If CRC_L > 127 Then
                        CRC_H = CRC_H * 2 Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256
                    End If

                    If Liczba_ktora > 127 Then
                        CRC_L = CRC_L * 2 Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = CRC_L * 2 Mod 256
                    End If
                End If

                Liczba_ktora = Liczba_ktora * 2 Mod 256
            Next z
        Next i
    End Sub

    ''' <summary>
    ''' Refills Tabela_Kontrolery from table gate ordered by Lp, one row per record with Num and
    ''' Nazwa; records whose Status is "B" also show Status in a third column.
    ''' </summary>
    Private Sub Wpisz_nazwy_bramek()
        On Error Resume Next
        Dim Zapytanie As String
        Dim Tabela As Recordset
        Dim conn As Connection
        Tabela_Kontrolery.Rows.Clear()
        Zapytanie = "SELECT * FROM gate ORDER BY Lp"
        conn = New Connection
        conn.Open(string_bazy)
        Tabela = New Recordset
        Tabela.ActiveConnection = conn
        Tabela.Open(Zapytanie, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' A recordset that didn't open (no database) ends the loop at once.
        While Tabela.State = 1 AndAlso Not Tabela.EOF
            ' Prefixing "A" turns the field value into a string before comparing, so the test
            ' matches only a Status of exactly "B". ch_Linia_zablokowana is set on every row, so
            ' after the loop it reflects the last record read.
            If "A" & Tabela.Fields.Item("Status").Value = "AB" Then
                ch_Linia_zablokowana.Checked = True
                Tabela_Kontrolery.Rows.Add(Tabela.Fields.Item("Num").Value, Tabela.Fields.Item("Nazwa").Value, Tabela.Fields.Item("Status").Value)
            Else
                ch_Linia_zablokowana.Checked = False
                Tabela_Kontrolery.Rows.Add(Tabela.Fields.Item("Num").Value, Tabela.Fields.Item("Nazwa").Value)
            End If
            Tabela.MoveNext()
        End While
        ' Under On Error Resume Next, errors from these closes are ignored when the connection
        ' never opened.
        Tabela.Close()
        conn.Close()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, and on OK erases the event memory in RAM. When characters 5–6 of
    ''' ramka_2430 read "64", it also erases the event memory in flash. Because errors are resumed,
    ''' the completion message appears once the calls return, whether or not they raised.
    ''' </summary>
    Private Sub DS2430_kasowanie_zdarzen_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles DS2430_kasowanie_zdarzen.Click
        On Error Resume Next
        Dim Odp_uzytkownika As Integer = 0
        Odp_uzytkownika = MsgBox("UWAGA:" & vbCrLf & "program skasuje wszystkie zdarzenia zapisane w pamięci rejestratora", MsgBoxStyle.OkCancel, "Zalvanix")
        If Odp_uzytkownika = vbOK Then
            X_Kasowanie_Zdarzen_RAM()
            If Mid(ramka_2430.Text, 5, 2) = "64" Then
                X_Kasowanie_Zdarzen_FLASH()
            End If
            MsgBox("Pamięć zdarzeń została skasowana", MsgBoxStyle.Information, "Zalvanix")
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and erases the card memory only on OK; Cancel leaves it unchanged.
    ''' </summary>
    Private Sub DS2430_kasowanie_kart_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles DS2430_kasowanie_kart.Click
        On Error Resume Next
        Dim Odp_uzytkownika As Integer = 0
        Odp_uzytkownika = MsgBox("UWAGA:" & vbCrLf & "program skasuje pamięć kart rejestratora" & vbCrLf & "konieczne będzie ponowne wpisanie kart", MsgBoxStyle.OkCancel, "Zalvanix")
        If Odp_uzytkownika = vbOK Then
            X_Kasowanie_Kart()
        End If
    End Sub

    ''' <summary>
    ''' Sends the current PC time to the controller and waits for a CRC-checked reply, making up to
    ''' five attempts as Licznik counts from 4 down to 0. On success Blad_Odczytu_Danych stays
    ''' "nie"; after the fifth failure it becomes "tak". Tasma shows the number of failed attempts
    ''' and is reset to 0 at the end.
    ''' </summary>
    Private Sub X_Ustaw_Czas()
        On Error Resume Next
        ' Replaces the socket with a new one bound to local port PortBR; closing the old one also
        ' ends any Receivedata thread still blocked on it.
        Client.Close()
        Client = New System.Net.Sockets.UdpClient(PortBR)
        Blad_Odczytu_Danych = "nie"

        Dim BufferWy() As Byte
        Dim ThreadOdbierania As Threading.Thread
        Dim Teraz As Date, Licznik As Integer
        Dim EndPoint As System.Net.IPEndPoint
        Licznik = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' Clears the reply fields so the CRC comparison after the wait cannot match data left
            ' from an earlier attempt.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
            Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0
            Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
            Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = ""
            Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Teraz = DateTime.Now
            Dim Bajt1, Sekundy, Minuty, Godziny, Dzien_m, Dzien_t, Miesiac, Rok As String
            Dim Bajt3, Bajt4, Bajt12, Bajt13, Bajt14, Bajt15, Bajt16, Bajt17, Bajt18, Bajt19 As String
            Dim Bajt2, Bajt20, Bajt21, Bajt22, Bajt23, Bajt24, Bajt25 As String
            Dim Ramka As String
            Bajt1 = "EB"
            Bajt2 = "BB"
            Bajt3 = "51"
            Bajt4 = Dec_Hex(Ktora)
            ' Adding 100 and taking characters 2–3 gives a two-digit decimal string, e.g. second 7
            ' → "107" → "07". Hex_Dec later reads these digits as hex, so each time field is sent
            ' in BCD: 37 seconds becomes byte 0x37 (55).
            Sekundy = Mid((Teraz.Second + 100), 2, 2)
            Minuty = Mid((Teraz.Minute + 100), 2, 2)
            Godziny = Mid((Teraz.Hour + 100), 2, 2)
            ' DayOfWeek counts from Sunday = 0.
            Dzien_t = Mid((Teraz.DayOfWeek + 100), 2, 2)
            Dzien_m = Mid((Teraz.Day + 100), 2, 2)
            Miesiac = Mid((Teraz.Month + 100), 2, 2)
            ' Keeps the last two digits of the year, which are also sent as BCD.
            Rok = Mid((Teraz.Year), 3, 2)
            Bajt12 = "00"
            Bajt13 = "00"
            Bajt14 = "00"
            Bajt15 = "00"
            Bajt16 = "00"
            Bajt17 = "00"
            Bajt18 = "00"
            Bajt19 = "00"
            Bajt20 = "00"
            Bajt21 = "00"
            Bajt22 = "00"
            Bajt23 = "00"
            Bajt24 = "00"
            Bajt25 = "00"

            ' The frame is 25 bytes as hex pairs. Bajt24 and Bajt25 are still "00" here and supply
            ' the two zero bytes the CRC needs, so they must be filled only after this call.
            LiczbaCCITTdoPoliczenia = Bajt1 & Bajt2 & Bajt3 & Bajt4 & Sekundy & Minuty & Godziny & Dzien_t & Dzien_m & Miesiac & Rok & Bajt12 & Bajt13 & Bajt14
            LiczbaCCITTdoPoliczenia = LiczbaCCITTdoPoliczenia & Bajt15 & Bajt16 & Bajt17 & Bajt18 & Bajt19 & Bajt20 & Bajt21 & Bajt22 & Bajt23 & Bajt24 & Bajt25
            Call LICZENIE_CCITT_ZALVANIX()
            ' The CRC fills the last two bytes, high byte first.
            Bajt24 = Dec_Hex(CRC_H)
            Bajt25 = Dec_Hex(CRC_L)
            Refresh()

            ' Each hex pair becomes one character, and Encoding.Default below turns these
            ' characters back into the bytes sent. The frame therefore relies on a
            ' one-character-per-byte mapping.
            Ramka = Chr(Hex_Dec(Bajt1)) & Chr(Hex_Dec(Bajt2)) & Chr(Hex_Dec(Bajt3)) & Chr(Hex_Dec(Bajt4)) & Chr(Hex_Dec(Sekundy))
            Ramka = Ramka & Chr(Hex_Dec(Minuty)) & Chr(Hex_Dec(Godziny)) & Chr(Hex_Dec(Dzien_t)) & Chr(Hex_Dec(Dzien_m)) & Chr(Hex_Dec(Miesiac))
            Ramka = Ramka & Chr(Hex_Dec(Rok)) & Chr(Hex_Dec(Bajt12)) & Chr(Hex_Dec(Bajt13)) & Chr(Hex_Dec(Bajt14))
            Ramka = Ramka & Chr(Hex_Dec(Bajt15)) & Chr(Hex_Dec(Bajt16)) & Chr(Hex_Dec(Bajt17)) & Chr(Hex_Dec(Bajt18)) & Chr(Hex_Dec(Bajt19)) & Chr(Hex_Dec(Bajt20)) & Chr(Hex_Dec(Bajt21)) & Chr(Hex_Dec(Bajt22)) & Chr(Hex_Dec(Bajt23)) & Chr(Hex_Dec(Bajt24)) & Chr(Hex_Dec(Bajt25))

            ' Cleared before the receive thread starts, so a string left from an earlier attempt
            ' isn't read as this attempt's reply.
            Przyszlo_LAN = ""
            EndPoint = New System.Net.IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
            ThreadOdbierania = New System.Threading.Thread(AddressOf Receivedata)
            ThreadOdbierania.IsBackground = True
            ThreadOdbierania.Start()
            BufferWy = Encoding.Default.GetBytes(Ramka)
            Client.Send(BufferWy, BufferWy.Length, EndPoint)
            CzasStart = DateAndTime.Timer
            ' Waits up to 2 seconds on the seconds-since-midnight timer; the second test ends the
            ' wait if the timer wraps past midnight. DoEvents keeps the form responsive while
            ' Receivedata fills Przyszlo_LAN.
            Do Until CzasStart + 2 <= DateAndTime.Timer Or DateAndTime.Timer + 1 <= CzasStart
                Application.DoEvents()
                ' A reply counts only if it has at least 25 characters and a first byte of 0xEB;
                ' shorter or other data keeps the wait going.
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
                        ' Recomputes the CRC over received bytes 1–23 plus two zero bytes, leaving
                        ' it in CRC_H and CRC_L for the comparison below.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        Call LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop
            ' Success is when received bytes 24–25 equal that CRC. Without a reply, Od24A and
            ' Od25A are still empty, so the test fails and the attempt is retried.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            Else
                ' Licznik 0 means the fifth attempt has failed. Otherwise the count drops and
                ' Tasma advances, e.g. on the first failure Licznik becomes 3 and Value becomes 4
                ' − 3 = 1.
                If Licznik = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit Do
                Else
                    Licznik = Licznik - 1
                    Tasma.Value = Tasma.Maximum - Licznik
                    Sleep(500)
                End If
            End If
        Loop
        Tasma.Value = 0
    End Sub

End Class
