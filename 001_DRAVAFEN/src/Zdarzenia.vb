' Declares the designer half of a Windows Forms window. Its constructor builds the form, Dispose
' releases it, and the WithEvents fields give the rest of the class handles to a serial port, file
' dialogs, a grid, a progress bar, a timer and a panel of test text boxes. Below the controls is
' form-wide state that the class's other parts share: numbered scratch strings and integers,
' controller address and name fields, CRC bytes, record buffers and the PRZE_ fields. These fields
' take their initial values each time a form instance is created, and nothing here resets them
' afterwards.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers such as Dzis, PortBR and Ktora have already run by the time this body
    ''' starts, because VB runs them right after the base Form constructor returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form still releases its window handle and child
        ' controls, even if disposing the container throws.
        Try
            ' components stays Nothing when no container-hosted component was added. On the
            ' finalizer path, where disposing is False, managed objects must not be touched, so
            ' both conditions are checked.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the form's non-control components; disposing it releases everything registered in it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to the port's events.
    ''' DataReceived is raised on a worker thread, not on the UI thread.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Ekran As System.Windows.Forms.GroupBox
    Friend WithEvents Fr_klawisze As System.Windows.Forms.GroupBox
    Friend WithEvents Ramka_analiza As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Rekord_analizowany As System.Windows.Forms.TextBox
    Friend WithEvents Ile_do_analizy As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Czytaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Sprawdz As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Ustaw_czas As System.Windows.Forms.Button
    Friend WithEvents DoOdczytania As System.Windows.Forms.TextBox
    Friend WithEvents Odczytanych As System.Windows.Forms.TextBox
    Friend WithEvents txtRekord As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    Friend WithEvents Tabela_Kontrolery As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly, unlike handlers of the serial port's events.
    ''' </summary>
    Friend WithEvents Timer_czas_do_odczytu As System.Windows.Forms.Timer
    Friend WithEvents ramka_TEST As System.Windows.Forms.GroupBox
    Friend WithEvents test_zakonczenie As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents test_wyj_sluzbowe As System.Windows.Forms.TextBox
    Friend WithEvents test_wej_sluzbowe As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents test_wyjscie As System.Windows.Forms.TextBox
    Friend WithEvents test_wejscie As System.Windows.Forms.TextBox
    Friend WithEvents test_kolejnosc_zdarzenie As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents test_kolejnosc_czas As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents test_data As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents test_kolejnosc_karta As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents test_rejestrator As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents test_naglowek As System.Windows.Forms.TextBox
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
    ''' <summary>
    ''' These columns belong to Tabela_Kontrolery. Holding them as fields lets code reach grid cells
    ''' by column object instead of by position.
    ''' </summary>
    Friend WithEvents Linia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Odczyt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Godzina As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zdarzen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zajeta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents test_plik As System.Windows.Forms.TextBox

    ''' <summary>
    ''' In VB.NET one As clause types every name in its list, so all sixteen S fields are Integer.
    ''' The same holds for the Od lists below, which run as parallel string and integer sets.
    ''' </summary>
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    Dim Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A As String
    Dim Od11A, Od12A, Od13A, Od14A, Od15A, Od16A, Od17A, Od18A, Od19A, Od20A As String
    Dim Od21A, Od22A, Od23A, Od24A, Od25A As String
    Dim Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10 As Integer
    Dim Od11, Od12, Od13, Od14, Od15, Od16, Od17, Od18, Od19, Od20 As Integer
    Dim Od21, Od22, Od23, Od24, Od25 As Integer
    Dim Przyszlo_LAN As String
    Dim AdresBR As String
    ''' <summary>
    ''' PortBR starts at 1007 on every new form instance and keeps that value until other code
    ''' assigns another.
    ''' </summary>
    Dim PortBR As Integer = 1007
    Dim NazwaBR As String
    Dim StatusBR As String
    Dim TypBR As String
    Dim RodzajBR As String
    ''' <summary>
    ''' 999 means that no single controller is picked, so the buttons act on all of them.
    ''' </summary>
    Dim Ktora As Integer = 999
    Dim Autonumer As Integer = 99999

    Dim Karta As String
    Dim Uprawnienia As String
    Dim AdrHI, AdrLO As Integer
    Dim KodDni As String
    Dim KodPom As String
    Dim Koniec As String
    ''' <summary>
    ''' KartaX has no As clause, so its type is Object, and calls through it are late-bound when
    ''' Option Strict is Off.
    ''' </summary>
    Dim KartaX
    ''' <summary>
    ''' Short holds only -32768 to 32767. Assigning a larger Integer raises an OverflowException
    ''' rather than wrapping, because VB checks integer overflow by default.
    ''' </summary>
    Dim Adres_HHI, Adres_HI As Short
    Dim Adres_LO As Short
    Dim CRC_H As Short
    Dim CRC_L As Short

    Dim Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7 As String
    Dim RodzajCzytnika As String
    Dim CzytnikKart As String
    Dim PortCz As String
    Dim CzasStart As Integer
    Dim Jaka_czynnosc As String = ""
    Dim Pytanie As String
    Dim Odpow As String
    Dim Dana As String
    Dim NazwaKontrolera As String
    ''' <summary>
    ''' Each NazwaGS field starts as "x" rather than Nothing, so string methods called on it before
    ''' it is set do not throw.
    ''' </summary>
    Dim NazwaGS0 As String = "x"
    Dim NazwaGS1 As String = "x"
    Dim NazwaGS2 As String = "x"
    Dim NazwaGS3 As String = "x"
    Dim NazwaGS4 As String = "x"
    Dim NazwaGS5 As String = "x"
    Dim NazwaGS6 As String = "x"
    Dim NazwaGS7 As String = "x"
    Dim RodzajGS As String = "x"
    Dim Scieszka_Pliku_do_pobrania As String = ""
    Dim Blad_Odczytu_Danych As String = ""
    Dim Wcisniety_Koniec As String = ""
    Dim LiczbaCCITTdoPoliczenia As String = ""
    ''' <summary>
    ''' Dzis is captured once, when the form instance is created, and never advances. A form left
    ''' open past midnight still holds the earlier date.
    ''' </summary>
    Dim Dzis As Date = Date.Now
    Dim DataDzisiejsza As String = ""

    Dim Rekord_POBRANY As String = ""
    Dim Rekord_ZAPISYWANY As String = ""

    Dim PRZE_rejestrator As String = ""
    Dim PRZE_karta As String = ""
    Dim PRZE_data As String = ""
    Dim PRZE_czas As String = ""
    Dim PRZE_zdarzenie As String = ""

    ''' <summary>
    ''' Sleep blocks the calling thread for the given number of milliseconds. Called from the UI
    ''' thread, it freezes the window for that span, and timer ticks and repaints wait until it
    ''' returns.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

End Class
