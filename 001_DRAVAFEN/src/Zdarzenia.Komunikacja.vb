' Loads export settings from the database into the test text boxes, reads one incoming network
' message into Przyszlo_LAN, and computes a 16-bit CCITT-style CRC over a string of hex digits.
' The CRC routine reads LiczbaCCITTdoPoliczenia, turns each two-digit pair into a byte through
' Hex_Dec, and leaves the result split across CRC_H and CRC_L. Dec_Hex does the reverse
' conversion, giving two-digit hex text for a byte. Errors are suppressed throughout, so a failing
' step is skipped instead of raising.
Imports ADODB
Imports System.Data
Imports System.Math
Imports System
Imports System.Net.Sockets
Imports System.Text
Imports System.Net

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Copies the first row of the export table into the test text boxes, one field per box.
    ''' Because errors resume, a failed open or a missing field leaves that box's earlier text in
    ''' place.
    ''' </summary>
    Private Sub Wpisz_ustawienia_exportu()

        On Error Resume Next

        Dim db As ADODB.Connection = New Connection
        db.Open(string_bazy)
        Dim RS As ADODB.Recordset = New Recordset

        RS.ActiveConnection = db
        RS.Open("export", db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        test_scieszka.Text = RS.Fields("scieszka").Value
        test_plik.Text = RS.Fields("plik").Value
        test_czy_separator.Text = RS.Fields("separator").Value
        test_separator.Text = RS.Fields("separator_text").Value
        test_naglowek.Text = RS.Fields("naglowek").Value
        test_kolejnosc_rejestrator.Text = RS.Fields("rejestrator_kol").Value
        test_rejestrator.Text = RS.Fields("rejestrator").Value
        test_kolejnosc_karta.Text = RS.Fields("karta_kol").Value
        test_karta.Text = RS.Fields("karta").Value
        test_kolejnosc_data.Text = RS.Fields("data_kol").Value
        test_data.Text = RS.Fields("data").Value
        test_kolejnosc_czas.Text = RS.Fields("czas_kol").Value
        test_czas.Text = RS.Fields("czas").Value
        test_kolejnosc_zdarzenie.Text = RS.Fields("zdarzenie_kol").Value
        test_wejscie.Text = RS.Fields("zdarzenie_wej").Value
        test_wyjscie.Text = RS.Fields("zdarzenie_wyj").Value
        test_wej_sluzbowe.Text = RS.Fields("zdarzenie_wejS").Value
        test_wyj_sluzbowe.Text = RS.Fields("zdarzenie_wyjS").Value
        test_zakonczenie.Text = RS.Fields("zakonczenie").Value

        RS.Close()
        db.Close()


    End Sub

    Private Sub Receivedata()

        Try

            Dim receiveBytes As [Byte]()
            Dim remoteIpEndPoint As System.Net.IPEndPoint = Nothing
            ' Waits for incoming bytes from Client. Any exception is swallowed, so Przyszlo_LAN
            ' then keeps its earlier value.
            receiveBytes = Client.Receive(remoteIpEndPoint)
            Przyszlo_LAN = Encoding.Default.GetString(receiveBytes, 0, receiveBytes.Length)

        Catch err As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Runs a bitwise CRC with the register starting at 0xFFFF. The input is taken as pairs of hex
    ''' digits, and the result stays in CRC_H (high byte) and CRC_L (low byte).
    ''' </summary>
    Private Sub LICZENIE_CCITT_ELARM()

        On Error Resume Next

        ' obliczanie kontrely CRC
        CRC_H = 255
        CRC_L = 255
        Dim k, i As Short
        Dim DL As Integer

        Dim Znak As String
        DL = Len(LiczbaCCITTdoPoliczenia)
        k = 1
100:    Znak = Mid$(LiczbaCCITTdoPoliczenia, k, 2)
        Znak = Hex_Dec(Znak)
        i = 8
200:    If CRC_H > 127 Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16
            ' The top bit of CRC_L carries into the bottom of CRC_H, so the two bytes shift as one
            ' 16-bit register.
            If CRC_L > 127 Then
                CRC_H = (CRC_H * 2) Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = (CRC_H * 2) Mod 256
            End If
            If Znak > 127 Then
                CRC_L = (CRC_L * 2) Mod 256
            Else
                CRC_L = (CRC_L * 2) Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0
            If CRC_L > 127 Then
                CRC_H = (CRC_H * 2) Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = (CRC_H * 2) Mod 256
            End If
            If Znak > 127 Then
                CRC_L = (CRC_L * 2) Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = (CRC_L * 2) Mod 256
            End If
        End If
        ' Brings the next data bit to the position tested above, so the byte is consumed most
        ' significant bit first over eight passes.
        Znak = (Znak * 2) Mod 256
        i = i - 1
        If i > 0 Then GoTo 200
        k = k + 2
        If k < DL Then GoTo 100

    End Sub

    ''' <summary>
    ''' Pads Hex output to at least two digits, so 10 gives "0A". Values above 255 give more digits.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak) ' Bez znaku
        On Error Resume Next
        Dec_Hex = Hex(Znak)
        If Len(Dec_Hex) < 2 Then
            Dec_Hex = "0" & Dec_Hex
        End If
    End Function

    ''' <summary>
    ''' Converts one or two hex digits to a number, reading only the first two characters. Letters
    ''' must be uppercase A–F; any other letter makes the arithmetic fail, and the error skip then
    ''' leaves the result at 0.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak) ' Bez znaku
        On Error Resume Next
        Dim Wynik As Short
        Wynik = 0

        Dim Cyfra1, Cyfra2 As String
        If Len(Znak) > 1 Then
            Cyfra1 = Mid$(Znak, 1, 1)
            If Cyfra1 = "A" Then
                Cyfra1 = 10
            ElseIf Cyfra1 = "B" Then
                Cyfra1 = 11
            ElseIf Cyfra1 = "C" Then
                Cyfra1 = 12
            ElseIf Cyfra1 = "D" Then
                Cyfra1 = 13
            ElseIf Cyfra1 = "E" Then
                Cyfra1 = 14
            ElseIf Cyfra1 = "F" Then
                Cyfra1 = 15
            End If

            Cyfra2 = Mid$(Znak, 2, 1)
            If Cyfra2 = "A" Then
                Cyfra2 = 10
            ElseIf Cyfra2 = "B" Then
                Cyfra2 = 11
            ElseIf Cyfra2 = "C" Then
                Cyfra2 = 12
            ElseIf Cyfra2 = "D" Then
                Cyfra2 = 13
            ElseIf Cyfra2 = "E" Then
                Cyfra2 = 14
            ElseIf Cyfra2 = "F" Then
                Cyfra2 = 15
            End If
            ' Example: "1F" gives Cyfra1 "1" and Cyfra2 15, so the result is 1*16+15 = 31.
            Wynik = Cyfra1 * 16 + Cyfra2

        ElseIf Len(Znak) = 1 Then
            Cyfra2 = Znak
            If Cyfra2 = "A" Then
                Cyfra2 = 10
            ElseIf Cyfra2 = "B" Then
                Cyfra2 = 11
            ElseIf Cyfra2 = "C" Then
                Cyfra2 = 12
            ElseIf Cyfra2 = "D" Then
                Cyfra2 = 13
            ElseIf Cyfra2 = "E" Then
                Cyfra2 = 14
            ElseIf Cyfra2 = "F" Then
                Cyfra2 = 15
            End If
            Wynik = Cyfra2
        ElseIf Len(Znak) = 0 Then
            Wynik = 0
        End If

        Hex_Dec = Wynik
    End Function

End Class
