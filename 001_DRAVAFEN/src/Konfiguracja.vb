' Defines a Windows Forms form as a designer-generated partial class. It holds the form's controls
' as WithEvents fields, plus a large set of private per-instance working fields of strings,
' integers and shorts. The constructor calls InitializeComponent, so the controls exist once New
' returns. The Dispose override releases the components container before the base form disposes
' itself.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws,
        ' so the form's own handle and controls are still released.
        Try
            ' Components are released only when disposing is True, which means the call came from
            ' Dispose() and not from finalization. AndAlso short-circuits, so a Nothing container
            ' is never touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs in both cases, disposing True or False, because the Form must
            ' always clean up its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses. Friend makes the
    ''' controls reachable from other code in the same assembly, not only from this form.
    ''' </summary>
    Friend WithEvents ch_czas_1 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_data_3 As System.Windows.Forms.RadioButton
    Friend WithEvents txt_zakonczenie As System.Windows.Forms.TextBox
    Friend WithEvents ch_separator As System.Windows.Forms.CheckBox
    Friend WithEvents txt_separator As System.Windows.Forms.TextBox
    Friend WithEvents ramka_TEST As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents test_czas As System.Windows.Forms.TextBox
    Friend WithEvents test_kolejnosc_data As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents test_karta As System.Windows.Forms.TextBox
    Friend WithEvents test_kolejnosc_rejestrator As System.Windows.Forms.TextBox
    Friend WithEvents test_czy_separator As System.Windows.Forms.TextBox
    Friend WithEvents test_separator As System.Windows.Forms.TextBox
    Friend WithEvents test_scieszka As System.Windows.Forms.TextBox
    Friend WithEvents ramka_export_zakonczenie_wiersza As System.Windows.Forms.GroupBox
    Friend WithEvents ramka_export_numer As System.Windows.Forms.GroupBox
    Friend WithEvents ramka_export_naglowek As System.Windows.Forms.GroupBox
    Friend WithEvents txt_naglowek As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_zapisz_export As System.Windows.Forms.Button
    Friend WithEvents Ekran As System.Windows.Forms.GroupBox
    Friend WithEvents test_rejestrator As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents test_naglowek As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents test_kolejnosc_karta As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents test_data As System.Windows.Forms.TextBox
    Friend WithEvents test_kolejnosc_zdarzenie As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents test_kolejnosc_czas As System.Windows.Forms.TextBox
    Friend WithEvents test_wyjscie As System.Windows.Forms.TextBox
    Friend WithEvents test_wejscie As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents test_wyj_sluzbowe As System.Windows.Forms.TextBox
    Friend WithEvents test_wej_sluzbowe As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents test_zakonczenie As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents czy_exportowac_dane As System.Windows.Forms.CheckBox
    Friend WithEvents Klawisz_sprawdzanie_karty As System.Windows.Forms.Button
    Friend WithEvents ch_data_4 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_data_5 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_rejestrator_1 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_rejestrator_4 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_rejestrator_3 As System.Windows.Forms.RadioButton
    Friend WithEvents ch_rejestrator_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Klawisz_przeksztalcanie_rekord As System.Windows.Forms.Button
    Friend WithEvents test_rekord As System.Windows.Forms.TextBox
    Friend WithEvents test_przeksztalcony As System.Windows.Forms.TextBox
    Friend WithEvents raport_export_linie As System.Windows.Forms.GroupBox
    Friend WithEvents ch_jeden_plik As System.Windows.Forms.RadioButton
    Friend WithEvents ch_oddzielne_pliki As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' In VB.NET one As clause applies to every name in the list, so all sixteen S fields are
    ''' Integer and start at 0. The same holds for each Dim list below.
    ''' </summary>
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    ''' <summary>
    ''' These String fields start as Nothing rather than "", unlike the fields declared further down
    ''' with explicit "" initializers.
    ''' </summary>
    Dim Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A, Od13A, Od14A, Od15A, Od16A, Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
    Dim Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12, Od13, Od14, Od15, Od16, Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer
    Dim Par1, Par2, Par3, Par4, Par5, Par6, Par7, Par8, Par9, Par10, Par11, Par12, Par13, Par14, Par15, Par16, Par17, Par18, Par19, Par20 As String

    Dim AdresBR As String
    ''' <summary>
    ''' The initializer runs for each new instance, so every form starts with this value until code
    ''' assigns another.
    ''' </summary>
    Dim PortBR As Integer = 1007
    Dim NazwaBR, StatusBR, TypBR As String
    Dim Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7 As String
    ''' <summary>
    ''' 999 means that no line is picked; lines are numbered 0 to 250.
    ''' </summary>
    Dim Ktora As Integer = 999
    Dim RodzajCzytnika, PortCz As String
    ''' <summary>
    ''' Short limits each value to the range -32768 to 32767.
    ''' </summary>
    Dim CRC_H, CRC_L As Short
    Dim CzasStart As Integer
    Dim Polecenie As String
    Dim Przyszlo_LAN As String

    ''' <summary>
    ''' Starting at "" instead of Nothing lets members such as Length be read before any assignment
    ''' without a NullReferenceException.
    ''' </summary>
    Dim KartaX As String = ""
    Dim Blad_Odczytu_Danych As String = "nie"
    Dim Scieszka_do_XLS As String = ""
    Dim LiczbaCCITTdoPoliczenia As String = ""

    ''' <summary>
    ''' Calls the Win32 Sleep function, which blocks the calling thread for the given milliseconds.
    ''' On the UI thread the form neither repaints nor responds to input during that wait.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' The initializer is evaluated once, when the instance is constructed and before the
    ''' constructor body runs. Dzis therefore keeps that moment and does not advance afterwards.
    ''' </summary>
    Dim Dzis As DateTime = DateTime.Now

    Dim Karta, AdrLO, AdrHI As String

    ''' <summary>
    ''' These record and PRZE fields all begin as "", so string work on them is safe before the
    ''' first record is assigned.
    ''' </summary>
    Dim Rekord_POBRANY As String = ""
    Dim Rekord_ZAPISYWANY As String = ""
    Dim PRZE_rejestrator As String = ""
    Dim PRZE_karta As String = ""
    Dim PRZE_data As String = ""
    Dim PRZE_czas As String = ""
    Dim PRZE_zdarzenie As String = ""

    ''' <summary>
    ''' Field initializers such as Dzis and PortBR have already run when this body starts.
    ''' InitializeComponent must run before any control field is used, because until then those
    ''' fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
