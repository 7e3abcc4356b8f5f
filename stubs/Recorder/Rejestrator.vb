' Stand-in for a DS-24xx recorder (the device can't be had here), written from the frames that
' DRAVAFEN builds and reads. It binds the address and port given at its start beside the program's
' own socket on that port (SO_REUSEADDR), checks each 25-byte request's CRC and answers after a
' short pause, as a recorder on a line would. Every reply is computed from what it keeps: its
' clock (51, reported in 50), the user parameters (52, 53), the cards (55, 56, 57) and the events
' read from a text file at its start (58, counted in 50, erased by 54 and 61).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class Rejestrator
    Private ReadOnly Gniazdo As UdpClient
    Private ReadOnly Typ As Byte
    Private ZegarUstawiony As Date = New Date(2000, 1, 1)
    Private ZegarOd As Date = Date.Now
    Public ReadOnly Parametry(19) As Byte
    Public ReadOnly Karty As New Dictionary(Of Integer, Byte())
    ''' <summary>The event records, laid out as the bytes of a 58 reply.</summary>
    Public ReadOnly Zdarzenia As New List(Of Byte())

    ''' <summary>Typ is E1 to E4 (DS-2410 to DS-2440); each line of the events file holds
    ''' card, date YYMMDD, time HHMM, event code and reader, e.g. "12345678 261215 0830 01 1".</summary>
    Public Sub New(Adres As String, Port As Integer, Typ As String, Optional PlikZdarzen As String = Nothing)
        Me.Typ = Convert.ToByte(Typ, 16)
        If PlikZdarzen IsNot Nothing Then
            For Each linia As String In File.ReadAllLines(PlikZdarzen)
                Dim pola As String() = linia.Split(New Char() {" "c, ";"c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If pola.Length < 5 Then Continue For
                Dim zapis(22) As Byte
                Wpisz(zapis, 6, pola(0).PadRight(14, "0"c))
                Wpisz(zapis, 13, pola(1) & pola(2))
                zapis(19) = Convert.ToByte(pola(3), 16)
                zapis(4) = Byte.Parse(pola(4))
                Zdarzenia.Add(zapis)
            Next
        End If
        Gniazdo = New UdpClient()
        Gniazdo.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Gniazdo.Client.Bind(New IPEndPoint(IPAddress.Parse(Adres), Port))
    End Sub

    ''' <summary>Answers requests on a background thread until Zatrzymaj.</summary>
    Public Sub Start()
        Dim watek As New Threading.Thread(AddressOf Obsluguj)
        watek.IsBackground = True
        watek.Start()
    End Sub

    Public Sub Zatrzymaj()
        Gniazdo.Close()
    End Sub

    Private Sub Obsluguj()
        Try
            Do
                Dim nadawca As IPEndPoint = Nothing
                Dim zapytanie As Byte() = Gniazdo.Receive(nadawca)
                Dim ramka As Byte() = Odpowiedz(zapytanie)
                If ramka Is Nothing Then Continue Do
                ' A recorder on a line answers after a short pause.
                Threading.Thread.Sleep(50)
                Gniazdo.Send(ramka, ramka.Length, nadawca)
            Loop
        Catch ex As ObjectDisposedException
        Catch ex As SocketException
        End Try
    End Sub

    ''' <summary>The reply to one request, or Nothing for a frame that isn't one.</summary>
    Public Function Odpowiedz(Zapytanie As Byte()) As Byte()
        If Zapytanie.Length <> 25 OrElse Zapytanie(0) <> &HEB OrElse Zapytanie(1) <> &HBB Then Return Nothing
        If Crc(Zapytanie) <> Zapytanie(23) * 256 + Zapytanie(24) Then Return Nothing
        Dim r(24) As Byte
        r(0) = &HEB
        Select Case Zapytanie(2)
            Case &H50
                Dim teraz As Date = ZegarUstawiony + (Date.Now - ZegarOd)
                r(1) = Typ
                r(3) = &H64
                Wpisz(r, 5, teraz.ToString("yyMMddHHmmss"))
                Dim wskaznik As Integer = Zdarzenia.Count * 16
                r(11) = CByte(wskaznik >> 16)
                r(12) = CByte((wskaznik >> 8) And 255)
                r(13) = CByte(wskaznik And 255)
            Case &H51
                Dim cyfry As String = Hex2(Zapytanie, 4, 7)
                ZegarUstawiony = New Date(2000 + CInt(cyfry.Substring(12, 2)), CInt(cyfry.Substring(10, 2)), CInt(cyfry.Substring(8, 2)),
                                          CInt(cyfry.Substring(4, 2)), CInt(cyfry.Substring(2, 2)), CInt(cyfry.Substring(0, 2)))
                ZegarOd = Date.Now
            Case &H52
                Array.Copy(Zapytanie, 3, Parametry, 0, 20)
            Case &H53
                r(1) = &HAB
                r(2) = &HCD
                Array.Copy(Parametry, 0, r, 3, 20)
            Case &H54, &H61
                Zdarzenia.Clear()
            Case &H55
                Karty.Clear()
            Case &H56
                Dim karta(7) As Byte
                Array.Copy(Zapytanie, 6, karta, 0, 8)
                Karty(Zapytanie(4) * 256 + Zapytanie(5)) = karta
            Case &H57
                Dim karta As Byte() = Nothing
                If Not Karty.TryGetValue(Zapytanie(4) * 256 + Zapytanie(5), karta) Then karta = New Byte() {255, 255, 255, 255}
                Array.Copy(karta, 0, r, 5, 4)
            Case &H58
                Dim nr As Integer = (Zapytanie(4) * 65536 + Zapytanie(5) * 256 + Zapytanie(6)) \ 16
                r(0) = &HEC
                r(1) = Typ
                If nr < Zdarzenia.Count Then Array.Copy(Zdarzenia(nr), 2, r, 2, 21)
            Case Else
                Return Nothing
        End Select
        Dim suma As Integer = Crc(r)
        r(23) = CByte(suma >> 8)
        r(24) = CByte(suma And 255)
        Return r
    End Function

    ''' <summary>CRC of bytes 1-23 followed by two zero bytes: start FFFF, the bits shifted in
    ''' highest first, feedback 1021 hex.</summary>
    Public Shared Function Crc(Ramka As Byte()) As Integer
        Dim rejestr As Integer = &HFFFF
        For i As Integer = 0 To 24
            Dim bajt As Integer = If(i < 23, Ramka(i), 0)
            For bit As Integer = 7 To 0 Step -1
                Dim gora As Boolean = (rejestr And &H8000) <> 0
                rejestr = ((rejestr << 1) And &HFFFF) Or ((bajt >> bit) And 1)
                If gora Then rejestr = rejestr Xor &H1021
            Next
        Next
        Return rejestr
    End Function

    ''' <summary>Writes digit pairs as bytes, as the program writes them: "26" becomes 26 hex.</summary>
    Private Shared Sub Wpisz(Cel As Byte(), Od As Integer, Cyfry As String)
        For i As Integer = 0 To Cyfry.Length \ 2 - 1
            Cel(Od + i) = Convert.ToByte(Cyfry.Substring(i * 2, 2), 16)
        Next
    End Sub

    Private Shared Function Hex2(Ramka As Byte(), Od As Integer, Ile As Integer) As String
        Return BitConverter.ToString(Ramka, Od, Ile).Replace("-", "")
    End Function
End Class
