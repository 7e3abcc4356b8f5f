' Loading places the form at the top-left, centres Ekran at the screen top, shows ramka_TEST only
' in the DEMO variant, records today's date, refills the controller table and may start the read
' timer; clicking a row stores its Linia value in Ktora and relabels the buttons to act on that
' row.
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Zdarzenia_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any failing step is skipped and loading continues with the next statement.
        On Error Resume Next
        Dim szerokosc As Integer
        Dim wysokosc As Integer

        Location = New Point(0, 0)
        Me.Location = New Point(0, 0)
        szerokosc = Screen.PrimaryScreen.Bounds.Width
        wysokosc = Screen.PrimaryScreen.Bounds.Height

        ' On a 1920-pixel-wide primary screen, Ekran's left edge lands at 960 - 511 = 449.
        Ekran.Location = New Point((szerokosc / 2) - 511, 0)

        If Jaki_Rodzaj_programu = "DEMO" Then
            ramka_TEST.Location = New Point((szerokosc / 2) + 530, 0)
            ramka_TEST.Visible = True
        End If
        Wpisz_ustawienia_exportu()
        Me.Refresh()
        Dzis = DateTime.Now
        ' Adding 100 before Mid pads the month and day to two digits: month 3 becomes 103, and Mid
        ' from the second character gives "03".
        DataDzisiejsza = Now.Year & Mid(Now.Month + 100, 2, 2) & Mid(Now.Day + 100, 2, 2)
        Tabela_Kontrolery.Rows.Clear()

        Wpisz_nazwy_kontrolerow()
        Me.Refresh()
        If Automatyczny_odczyt = "tak" Then Timer_czas_do_odczytu.Enabled = True
    End Sub

    Private Sub Parametr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabela_Kontrolery.Click
        On Error Resume Next
        Tabela_Kontrolery.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Tabela_Kontrolery.Refresh()
        ' If there is no current row, the error is ignored and Ktora keeps its previous value.
        Ktora = Tabela_Kontrolery.CurrentRow.Cells("Linia").Value
        Klawisz_Sprawdz.Text = "Sprawdź wybraną"
        Klawisz_Czytaj.Text = "Czytaj wybraną"
        Klawisz_Ustaw_czas.Text = "Ustaw czas"
    End Sub

End Class
