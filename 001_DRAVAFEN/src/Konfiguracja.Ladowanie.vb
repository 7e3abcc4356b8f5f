' When the form loads, it anchors itself at the top-left, centres Ekran horizontally on the
' primary screen, and shows ramka_TEST only in the DEMO build. It then restores two checkbox
' states from saved settings, fills gate names and export settings, and gives focus to
' Klawisz_Koniec.
Imports VB = Microsoft.VisualBasic
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Konfiguracja_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any step that fails is skipped and loading continues.
        On Error Resume Next
        Dim size_x, size_y As Integer
        Me.Location = New Point(0, 0)
        size_x = Screen.PrimaryScreen.Bounds.Width
        size_y = Screen.PrimaryScreen.Bounds.Height
        ' For a 1920-pixel-wide screen, x = 960 - 511 = 449.
        Ekran.Location = New Point((size_x / 2) - 511, 0)
        If Jaki_Rodzaj_programu = "DEMO" Then
            ramka_TEST.Location = New Point((size_x / 2) + 530, 0)
            ramka_TEST.Visible = True
        End If
        Tabela_Kontrolery.Size = New Point(516, 677)
        Tabela_Kontrolery.Location = New Point(6, 82)
        Me.Refresh()
        ' The box is checked only when the stored value is exactly "tak".
        If GetSetting(My.Application.Info.Title, "Properties", "odczyt_po_uruchomieniu", "") = "tak" Then
            odczyt_po_uruchomieniu.Checked = True
        Else
            odczyt_po_uruchomieniu.Checked = False
        End If
        If GetSetting(My.Application.Info.Title, "Properties", "czy_exportowac_dane", "") = "tak" Then
            czy_exportowac_dane.Checked = True
        Else
            czy_exportowac_dane.Checked = False
        End If
        Wpisz_nazwy_bramek()
        Wpisz_ustawienia_exportu()
        Me.ActiveControl = Me.Klawisz_Koniec

    End Sub
End Class
