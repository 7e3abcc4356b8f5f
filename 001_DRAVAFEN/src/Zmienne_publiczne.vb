Imports System.Net.Sockets

Module Zmienne_publiczne

    ''' <summary>
    ''' Binds local UDP port 1007 when the module is first used, so the socket is shared
    ''' program-wide.
    ''' </summary>
    Public Client As New UdpClient(1007)
    Public FolderPlikow As String = ""
    ''' <summary>
    ''' Flags in this program hold the strings "tak" or "nie" rather than Booleans.
    ''' </summary>
    Public Automatyczny_odczyt As String = "nie"
    Public Jaki_Rodzaj_programu As String = ""
    Public Nazwa_programu As String = ""

    Public Nazwa_serwera As String
    Public Data_raportu As String
    Public string_bazy As String
    Public Druk_karty_Nazwisko As Object
    Public Druk_karty_Imie As Object
    Public Druk_karty_Dzial As Object
    Public Druk_karty_Stanowisko As Object
    Public Druk_karty_Karta As Object
    Public Druk_karty_Wazna As Object
    Public Druk_karty_Kod As Object
    Public Druk_karty_Uwagi As Object
    Public AdresBR, Osoba, StatusPin, NazwaKomputera, NazwaZdjecia, Szyfr_Bazy, Szyfr_Wersja, Szyfr_Stanowisk, Szyfr_Osob, Szyfr_Przejsc, Szyfr_Jezyk, RodzajBaz, RodzajWersja, RodzajStanowisk, RodzajOsob, RodzajPrzejsc As String

    ''' <summary>
    ''' Turns each character into its character code as two hex digits, joins them, then reverses
    ''' the whole string; for example "12" gives 31 and 32, so "3132", returned as "2313".
    ''' </summary>
    Public Function SzyfrowaniePin(ByVal Liczba As String)
        Dim Szyfr As String = ""
        Dim X As Integer = 1
        Dim Y_hex As String
        Dim L As Integer = Len(Liczba)
        For Poz As Integer = X To L
            Y_hex = Hex(Asc(Mid(Liczba, Poz, 1)))
            ' Padding keeps every character at exactly two digits, which RozszyfrowaniePin relies
            ' on when it splits the text into pairs.
            If Len(Y_hex) < 2 Then Y_hex = "0" & Y_hex
            Szyfr = Szyfr & Y_hex
        Next

        Dim Koniec As String = ""
        Dim Y As Integer = 0
        Y = Len(Szyfr)
        Do While Y > 0
            Koniec = Koniec & Mid(Szyfr, Y, 1)
            Y = Y - 1
        Loop

        SzyfrowaniePin = Koniec
    End Function

    ''' <summary>
    ''' Undoes SzyfrowaniePin by reversing the text back and decoding each two-digit pair: "2313"
    ''' becomes "3132", and then "31" and "32" give 49 and 50, which are "1" and "2".
    ''' </summary>
    Public Function RozszyfrowaniePin(ByVal Liczba As String)
        Dim Dlugosc As Integer
        Dim Liczba_wywrocona As String = ""
        Dim Y As Integer = 0
        Y = Len(Liczba)
        Do While Y > 0
            Liczba_wywrocona = Liczba_wywrocona & Mid(Liczba, Y, 1)
            Y = Y - 1
        Loop


        Dim Wynik_koncowy As String = ""
        Dlugosc = Len(Liczba_wywrocona)
        For Y = 1 To Dlugosc Step 2
            'teraz trzeba zrobic zamiane hex na dec
            Wynik_koncowy = Wynik_koncowy & Chr(Hex_Dec(Mid(Liczba_wywrocona, Y, 2)))
        Next
        RozszyfrowaniePin = Wynik_koncowy
    End Function

    ''' <summary>
    ''' Formats a number as at least two hex digits, so 10 becomes "0A".
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        Dim W1 As String
        W1 = Hex(Znak)
        If Len(W1) < 2 Then W1 = "0" & W1
        Dec_Hex = W1
    End Function

    ''' <summary>
    ''' Decodes up to two uppercase hex digits; only the first two characters are read, a single
    ''' character gives its own value, and an empty string gives 0.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        On Error Resume Next
        Dim Wynik As Int16 = 0
        Dim Cyfra1 As String
        Dim Cyfra2 As String
        If Len(Znak) > 1 Then
            Cyfra1 = Mid(Znak, 1, 1)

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
            Cyfra2 = Mid(Znak, 2, 1)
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
            ' Digit characters stay strings and are converted implicitly here, so "3F" gives 3 *
            ' 16 + 15 = 63.
            Wynik = Cyfra1 * 16 + Cyfra2
        Else
            If Len(Znak) = 1 Then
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
                Wynik = (Cyfra2)
            Else
                If Len(Znak) = 0 Then
                    Wynik = 0
                End If
            End If
        End If
        Hex_Dec = Wynik
    End Function

End Module
