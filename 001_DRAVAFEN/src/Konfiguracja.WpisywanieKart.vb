' Writes card numbers from a text file into a DS-2430 recorder when the user clicks a button,
' making two passes over the file. The first pass checks that each line starts with eight
' uppercase hex digits. A bad character puts the line number in Blad_karty, and that stops the
' routine before anything is written. The second pass turns each line's position into a two-byte
' address and hands the card to X_Wpisz_na_adresie through the shared Karta, AdrLO and AdrHI
' fields. Two helper functions convert a hex byte to bits and check a four-digit code.
Option Explicit On
Imports ADODB
Imports System
Imports System.IO.Ports
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the bits four per hex digit, high digit first, so "A5" gives "1010" + "0101" =
    ''' "10100101". Only the digits 0-9 and uppercase A-F are matched.
    ''' </summary>
    Function Przeksztalcenie_Hex_na_Bity(ByVal Bajt)
        On Error Resume Next
        Dim Bity As String
        Bity = "00000000"
        ' Padding makes an empty value read as "00" and a single "7" read as "07", which gives
        ' "00000111".
        If Len(Bajt) = 0 Then
            Bajt = "00"
        Else
            If Len(Bajt) = 1 Then
                Bajt = "0" & Bajt
            End If
        End If

        If Mid(Bajt, 1, 1) = "0" Then
            Bity = "0000"
        ElseIf Mid(Bajt, 1, 1) = "1" Then
            Bity = "0001"
        ElseIf Mid(Bajt, 1, 1) = "2" Then
            Bity = "0010"
        ElseIf Mid(Bajt, 1, 1) = "3" Then
            Bity = "0011"
        ElseIf Mid(Bajt, 1, 1) = "4" Then
            Bity = "0100"
        ElseIf Mid(Bajt, 1, 1) = "5" Then
            Bity = "0101"
        ElseIf Mid(Bajt, 1, 1) = "6" Then
            Bity = "0110"
        ElseIf Mid(Bajt, 1, 1) = "7" Then
            Bity = "0111"
        ElseIf Mid(Bajt, 1, 1) = "8" Then
            Bity = "1000"
        ElseIf Mid(Bajt, 1, 1) = "9" Then
            Bity = "1001"
        ElseIf Mid(Bajt, 1, 1) = "A" Then
            Bity = "1010"
        ElseIf Mid(Bajt, 1, 1) = "B" Then
            Bity = "1011"
        ElseIf Mid(Bajt, 1, 1) = "C" Then
            Bity = "1100"
        ElseIf Mid(Bajt, 1, 1) = "D" Then
            Bity = "1101"
        ElseIf Mid(Bajt, 1, 1) = "E" Then
            Bity = "1110"
        ElseIf Mid(Bajt, 1, 1) = "F" Then
            Bity = "1111"
        End If

        If Mid(Bajt, 2, 1) = "0" Then
            Bity = Bity + "0000"
        ElseIf Mid(Bajt, 2, 1) = "1" Then
            Bity = Bity + "0001"
        ElseIf Mid(Bajt, 2, 1) = "2" Then
            Bity = Bity + "0010"
        ElseIf Mid(Bajt, 2, 1) = "3" Then
            Bity = Bity + "0011"
        ElseIf Mid(Bajt, 2, 1) = "4" Then
            Bity = Bity + "0100"
        ElseIf Mid(Bajt, 2, 1) = "5" Then
            Bity = Bity + "0101"
        ElseIf Mid(Bajt, 2, 1) = "6" Then
            Bity = Bity + "0110"
        ElseIf Mid(Bajt, 2, 1) = "7" Then
            Bity = Bity + "0111"
        ElseIf Mid(Bajt, 2, 1) = "8" Then
            Bity = Bity + "1000"
        ElseIf Mid(Bajt, 2, 1) = "9" Then
            Bity = Bity + "1001"
        ElseIf Mid(Bajt, 2, 1) = "A" Then
            Bity = Bity + "1010"
        ElseIf Mid(Bajt, 2, 1) = "B" Then
            Bity = Bity + "1011"
        ElseIf Mid(Bajt, 2, 1) = "C" Then
            Bity = Bity + "1100"
        ElseIf Mid(Bajt, 2, 1) = "D" Then
            Bity = Bity + "1101"
        ElseIf Mid(Bajt, 2, 1) = "E" Then
            Bity = Bity + "1110"
        ElseIf Mid(Bajt, 2, 1) = "F" Then
            Bity = Bity + "1111"
        End If
        Return Bity
    End Function

    ''' <summary>
    ''' Returns "ok" only when the first four characters are decimal digits, and "err" otherwise.
    ''' Characters after the fourth are not checked, and a value shorter than four fails because Mid
    ''' returns an empty string past the end.
    ''' </summary>
    Function Sprawdzanie_kodu(ByVal KodPIN)
        On Error Resume Next
        If Mid(KodPIN, 1, 1) = "0" Or Mid(KodPIN, 1, 1) = "1" Or Mid(KodPIN, 1, 1) = "2" Or Mid(KodPIN, 1, 1) = "3" Or Mid(KodPIN, 1, 1) = "4" Or Mid(KodPIN, 1, 1) = "5" Or Mid(KodPIN, 1, 1) = "6" Or Mid(KodPIN, 1, 1) = "7" Or Mid(KodPIN, 1, 1) = "8" Or Mid(KodPIN, 1, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If

        If Mid(KodPIN, 2, 1) = "0" Or Mid(KodPIN, 2, 1) = "1" Or Mid(KodPIN, 2, 1) = "2" Or Mid(KodPIN, 2, 1) = "3" Or Mid(KodPIN, 2, 1) = "4" Or Mid(KodPIN, 2, 1) = "5" Or Mid(KodPIN, 2, 1) = "6" Or Mid(KodPIN, 2, 1) = "7" Or Mid(KodPIN, 2, 1) = "8" Or Mid(KodPIN, 2, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If

        If Mid(KodPIN, 3, 1) = "0" Or Mid(KodPIN, 3, 1) = "1" Or Mid(KodPIN, 3, 1) = "2" Or Mid(KodPIN, 3, 1) = "3" Or Mid(KodPIN, 3, 1) = "4" Or Mid(KodPIN, 3, 1) = "5" Or Mid(KodPIN, 3, 1) = "6" Or Mid(KodPIN, 3, 1) = "7" Or Mid(KodPIN, 3, 1) = "8" Or Mid(KodPIN, 3, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If

        If Mid(KodPIN, 4, 1) = "0" Or Mid(KodPIN, 4, 1) = "1" Or Mid(KodPIN, 4, 1) = "2" Or Mid(KodPIN, 4, 1) = "3" Or Mid(KodPIN, 4, 1) = "4" Or Mid(KodPIN, 4, 1) = "5" Or Mid(KodPIN, 4, 1) = "6" Or Mid(KodPIN, 4, 1) = "7" Or Mid(KodPIN, 4, 1) = "8" Or Mid(KodPIN, 4, 1) = "9" Then
        Else
            Sprawdzanie_kodu = "err"
            Exit Function
        End If
        Return "ok"
    End Function


    Private Sub Klawisz_wpisywanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_wpisywanie_kart.Click
        On Error Resume Next
        ' Clearing Blad_karty matters because the validation pass signals failure only by leaving
        ' text there.
        Blad_karty.Text = ""
        Wpisywana_karta.Text = ""
        Sprawdzana_karta.Text = ""

        Dim Znak As String
        Dim Odp_uzytkownika As Integer
        Dim i As Integer
        Dim Nr_wiersza As String
        Dim Wiersz As String
        Dim Pole As String

        Nr_wiersza = 1
        Odp_uzytkownika = 0

        Odp_uzytkownika = MsgBox("Czy chcesz wpisać karty do rejestratora DS-2430", MsgBoxStyle.OkCancel, "Zalvanix")
        ' Anything but OK cancels.
        If Odp_uzytkownika = vbOK Then
        Else
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists("C:\Zalvanix\karty.txt") = False Then
            MsgBox("Brak pliku C:\Zalvanix\karty", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        Else
            FileOpen(1, "C:\Zalvanix\karty.txt", OpenMode.Input)
            Dim WierszSTART As String = ""
            Input(1, WierszSTART)
            FileClose(1)
            ' If the first field still equals the sample record, the file has not been filled in,
            ' so the routine stops with instructions.
            If WierszSTART = "12345678 ABCDEFGHIJK" Then
                MsgBox("Plik C:\Zalvanix\karty.txt zawiera rekord wzorcowy." + vbNewLine + "Proszę wpisać numery kart oraz kod pracownika w programie kadrowo-płacowym, który będzie importował dane." + vbNewLine + "Jeżeli dane nie będą przekształacane może być wpisany tylko numer karty.", MsgBoxStyle.Information, "Zalvanix")
                Exit Sub
            End If
        End If

        ramka_programowanie_2430.Visible = True
        informacja_2430.Text = "sprawdzanie pliku karty"

        ' The validation pass reads from the folder in Zmienne_publiczne.FolderPlikow, while the
        ' writing pass opens the fixed C:\Zalvanix path.
        FileOpen(6, Zmienne_publiczne.FolderPlikow + "\karty.txt", OpenMode.Input)
        Nr_wiersza = 0
        Do While True
            Wiersz = ""
            ' At end of file, Input raises an error that On Error Resume Next skips. Wiersz then
            ' stays empty, Pole has length zero, and the loop ends.
            Input(6, Wiersz)
            Pole = Mid(Wiersz, 1, 8)

            ramka_programowanie_2430.Visible = True
            informacja_2430.Text = "sprawdzanie pliku karty"

            ' Before the increment, Nr_wiersza is a zero-based count. After it, Nr_wiersza is the
            ' one-based line number used in the error message.
            Sprawdzana_karta.Text = Nr_wiersza
            Nr_wiersza = Nr_wiersza + 1
            Refresh()
            ' Only the first eight characters are checked. A shorter line ends the pass without an
            ' error.
            If Len(Pole) = 8 Then
                For i = 1 To 8
                    Znak = Mid(Pole, i, 1)
                    If Znak = "0" Or Znak = "1" Or Znak = "2" Or Znak = "3" Or Znak = "4" Or Znak = "5" Or Znak = "6" Or Znak = "7" Or Znak = "8" Or Znak = "9" Or Znak = "A" Or Znak = "B" Or Znak = "C" Or Znak = "D" Or Znak = "E" Or Znak = "F" Then
                        'OK
                    Else
                        MsgBox("Karta " + Nr_wiersza + " - niedozwolony znak", MsgBoxStyle.OkOnly)
                        Blad_karty.Text = Nr_wiersza
                        GoTo Wyjscie
                    End If
                Next i

            Else
                GoTo Wyjscie
            End If
        Loop
Wyjscie:

        informacja_2430.Text = ""
        FileClose(6)

        If Len(Blad_karty.Text) > 0 Then
            Exit Sub
        End If

        ' Writing happens only when every line up to the first short one passed validation.
        Sleep(300)
        Nr_wiersza = 0
        FileOpen(2, "C:\Zalvanix\karty.txt", OpenMode.Input)
        Nr_wiersza = 0
        Do While True
            Wiersz = ""
            Dim Pole1 As String
            Input(2, Wiersz)
            Pole1 = Mid(Wiersz, 1, 8)

            informacja_2430.Text = "wpisywanie kart"
            Wpisywana_karta.Text = Nr_wiersza
            Nr_wiersza = Nr_wiersza + 1
            Refresh()

            If Len(Pole1) = 8 Then
                Karta = Pole1
                ' The zero-based row index is split into low and high address bytes. For example,
                ' index 300 gives AdrLO = 44 and AdrHI = 1.
                AdrLO = (Nr_wiersza - 1) Mod 256
                AdrHI = (Nr_wiersza - 1) \ 256

                ' X_Wpisz_na_adresie is called only when TypBR is "E3". For any other type, rows
                ' are counted but nothing is written.
                If TypBR = "E3" Then
                    X_Wpisz_na_adresie()

                    ' When Blad_Odczytu_Danych is "tak", the loop stops and reports the failing
                    ' one-based row, and rows written before it are left in place.
                    If Blad_Odczytu_Danych = "tak" Then
                        MsgBox("błąd wpisywania - wiersz: " + CStr(Nr_wiersza), MsgBoxStyle.Critical, "Zalvanix")
                        Exit Do
                    End If

                End If

            Else
                ' A short or empty line, including the empty value left at end of file, ends the
                ' writing.
                Exit Do
            End If
        Loop
        FileClose(2)
        informacja_2430.Text = ""

    End Sub

End Class
