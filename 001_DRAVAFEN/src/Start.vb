' Runs the program's startup sequence. The Load handler fills in the version label and starts a
' one-shot timer. That timer's tick checks for the template database, creates the working folders,
' opens the Jet database through ADODB, and creates or extends the gate and export tables. It then
' seeds a default export row and a sample cards file when they are missing, and reads a saved
' setting to decide whether an automatic countdown to opening the events form begins. Every
' handler uses On Error Resume Next, so a failing statement is skipped and the code tests
' recordset and connection State values instead of catching exceptions.
Imports ADODB
Public Class Start

    ''' <summary>
    ''' The version text is combined with the optional suffix in WersjaProgramuOpcja when the label
    ''' is built in Start_Load.
    ''' </summary>
    Dim WersjaProgramu As String
    Dim WersjaProgramuOpcja As String = ""

    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private Sub Start_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Me.Location = New Point(0, 0)
        Jaki_Rodzaj_programu = "ROBOCZY"
        Dim szerokosc As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim wysokosc As Integer = Screen.PrimaryScreen.Bounds.Height
        ' Places the control near the horizontal middle of the primary screen, for example a width
        ' of 1920 gives 960 - 511 = 449.
        Ekran.Location = New Point(CInt(szerokosc / 2 - 511), 0)
        Nazwa_programu = "DRAVAFEN"
        WersjaProgramu = "20170101"
        WersjaProgramuOpcja = ".01"
        WersjaProgramu = "20171112"
        WersjaProgramuOpcja = ""
        WersjaProgramu = "20180808"
        WersjaProgramuOpcja = ""
        WersjaProgramu = "20190202"
        WersjaProgramuOpcja = ""
        ' Each assignment replaces the one before it, so the label shows only the last pair,
        ' "wersja: 20190202".
        NapisWersja.Text = "wersja: " & WersjaProgramu & WersjaProgramuOpcja

        ' Load does no file or database work itself; that work runs on the timer's first tick,
        ' after the form is set up.
        Timer_otwieranie_formy.Enabled = True
    End Sub

    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        On Error Resume Next
        ' Disabling the timer first makes this setup run once.
        Timer_otwieranie_formy.Enabled = False
        Dim odpowiedz As Integer = 0
        FolderPlikow = "C:\Zalvanix"


        ' Wz.mdb in the current directory is the template that is copied in as a new database when
        ' the working one cannot be opened.
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory & "\Wz.mdb") = False Then
            MsgBox("Brak pliku o nazwie Wz.mdb", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If


        If My.Computer.FileSystem.DirectoryExists(FolderPlikow) = False Then
            My.Computer.FileSystem.CreateDirectory("C:\Zalvanix")
        End If
        If My.Computer.FileSystem.DirectoryExists(FolderPlikow & "\DRAVAFEN") = False Then
            My.Computer.FileSystem.CreateDirectory(FolderPlikow & "\DRAVAFEN")
        End If

        If My.Computer.FileSystem.DirectoryExists(FolderPlikow & "\Rptxt") = False Then
            ' FolderPlikow is set to C:\Zalvanix just above, so Mid returns "C:\" and the folder
            ' is created; the message and exit run only for a folder path that does not start with
            ' C:\.
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(FolderPlikow & "\Rptxt")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Rptxt\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If
        ' string_bazy is not declared in this class and is used again below to open a second
        ' connection to the same file.
        string_bazy = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\Zalvanix\zalvanix.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"

        Dim conn_baza As Connection
        conn_baza = New ConnectionClass()
        conn_baza.Open(string_bazy)
        ' If Open fails, Resume Next skips the error and State stays 0 (closed), so 0 here means
        ' the database could not be opened.
        Dim conn_baza_open As Integer = conn_baza.State
        If conn_baza_open = 0 Then
            MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix")
            conn_baza.Close()
            odpowiedz = MsgBox("Program nie może odnaleźć pliku bazy danych" & vbCrLf & "Czy chcesz otworzyć nową bazę?", MsgBoxStyle.YesNo, "Zalvanix")
            If odpowiedz = vbYes Then
                ' After copying the template the program still ends, and the user must restart it
                ' to open the new file.
                FileCopy(My.Computer.FileSystem.CurrentDirectory & "\Wz.mdb", "C:\Zalvanix\zalvanix.mdb")
            Else
                End
            End If
            MsgBox("Baza została utworzona, proszę ponownie uruchomić program", MsgBoxStyle.Information, "Zalvanix")
            Me.Close()
            End
        End If

        Dim conn_baza_gate As Recordset
        conn_baza_gate = New Recordset()
        conn_baza_gate.ActiveConnection = conn_baza
        conn_baza_gate.Open("gate", conn_baza, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Dim conn_baza_gate_open As Integer = conn_baza_gate.State
        ' State 1 means the gate table opened; a missing table leaves State 0, and the table is
        ' then created below.
        If conn_baza_gate_open = 1 Then
            ' If the Odczyt field does not exist, this assignment fails and is skipped, leaving
            ' Nazwa_pola as Nothing. Nothing compares equal to "" and not to "Odczyt", so the
            ' ALTER TABLE below adds the column.
            Dim Nazwa_pola As String = conn_baza_gate.Fields("Odczyt").Name

            If Not Nazwa_pola = "Odczyt" Then
                conn_baza_gate.Close()
                conn_baza.Execute("ALTER TABLE gate ADD Odczyt NVarChar(20) NULL")
                conn_baza_gate.Open("gate", conn_baza, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            End If
        End If
        conn_baza_gate.Close()

        Dim SQL_gate_create As Object = Nothing
        If conn_baza_gate_open = 0 Then
            SQL_gate_create = "CREATE TABLE gate (Lp int IDENTITY,Num NVarChar(3) NULL,Nazwa NVarChar(20) NULL,Status NVarChar(3) NULL,Typ NVarChar(8) NULL,Par1 NVarChar(3) NULL,Par2 NVarChar(3) NULL,Par3 NVarChar(3) NULL,Par4 NVarChar(3) NULL,Par5 NVarChar(3) NULL,Par6 NVarChar(3) NULL,HI NVarChar(3) NULL,LO NVarChar(3) NULL,Ln0 NVarChar(20) NULL,Ln1 NVarChar(20) NULL,Ln2 NVarChar(20) NULL,Ln3 NVarChar(20) NULL,Ln4 NVarChar(20) NULL,Ln5 NVarChar(20) NULL,Ln6 NVarChar(20) NULL,Ln7 NVarChar(20) NULL,Port NVarChar(5) NULL,Adres NVarChar(20) NULL,Odczyt NVarChar(20) NULL)"
            conn_baza.Execute(SQL_gate_create)
        End If

        ' The same variable is reused to hold the open state of the export table.
        conn_baza_gate_open = 0
        Dim conn_baza_export As Recordset
        conn_baza_export = New Recordset()
        conn_baza_export.ActiveConnection = conn_baza
        conn_baza_export.Open("export", conn_baza, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        conn_baza_gate_open = conn_baza_export.State
        conn_baza_export.Close()

        Dim SQL_export_create As Object = Nothing
        If conn_baza_gate_open = 0 Then
            SQL_export_create = "CREATE TABLE export (scieszka NVarChar(50) NULL,plik NVarChar(3) NULL,naglowek NVarChar(20) NULL,separator NVarChar(3) NULL,separator_text NVarChar(8) NULL,rejestrator_kol NVarChar(3) NULL,rejestrator NVarChar(3) NULL,karta_kol NVarChar(3) NULL,karta NVarChar(3) NULL,data_kol NVarChar(3) NULL,data NVarChar(3) NULL,czas_kol NVarChar(3) NULL,czas NVarChar(3) NULL,zdarzenie_kol NVarChar(3) NULL,zdarzenie_wej NVarChar(8) NULL,zdarzenie_wyj NVarChar(8) NULL,zdarzenie_wejS NVarChar(8) NULL,zdarzenie_wyjS NVarChar(8) NULL,zakonczenie NVarChar(20) NULL)"
            conn_baza.Execute(SQL_export_create)
        End If

        conn_baza_export.Close()
        conn_baza.Close()
        Dim conn_baza_export_update As Connection
        conn_baza_export_update = New ConnectionClass()
        conn_baza_export_update.Open(string_bazy)
        Dim conn_baza_update As Recordset
        conn_baza_update = New Recordset()
        conn_baza_update.ActiveConnection = conn_baza_export_update
        conn_baza_update.Open("export", conn_baza_export_update, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' The static cursor reports a real RecordCount, so one default export row is added only
        ' when the table is empty.
        If conn_baza_update.RecordCount = 0 Then
            conn_baza_update.AddNew()
            conn_baza_update.Fields("scieszka").Value = "C:/Zalvanix/Export/"
            conn_baza_update.Fields("miesiac").Value = "M"
            conn_baza_update.Fields("plik").Value = "P"
            conn_baza_update.Fields("separator").Value = "0"
            conn_baza_update.Fields("rejestrator_kol").Value = "1"
            conn_baza_update.Fields("rejestrator").Value = "1"
            conn_baza_update.Fields("karta_kol").Value = "2"
            conn_baza_update.Fields("karta").Value = "1"
            conn_baza_update.Fields("data_kol").Value = "3"
            conn_baza_update.Fields("data").Value = "1"
            conn_baza_update.Fields("czas_kol").Value = "4"
            conn_baza_update.Fields("czas").Value = "1"
            conn_baza_update.Fields("zdarzenie_kol").Value = "5"
            conn_baza_update.Fields("zdarzenie_wej").Value = "01"
            conn_baza_update.Fields("zdarzenie_wyj").Value = "00"
            conn_baza_update.Fields("zdarzenie_wejS").Value = "21"
            conn_baza_update.Fields("zdarzenie_wyjS").Value = "20"
            conn_baza_update.Update()
        End If
        conn_baza_update.Close()
        conn_baza_export_update.Close()
        ' Append mode creates the file, so this writes one sample line only when karty.txt does
        ' not already exist.
        If My.Computer.FileSystem.FileExists("C:\Zalvanix\karty.txt") = False Then
            FileOpen(1, "C:\Zalvanix\karty.txt", OpenMode.Append)
            PrintLine(1, "12345678 ABCDEFGHIJK")
            FileClose(1)
        End If
        ' The saved value "tak" starts the countdown at 1 of 10. Any other value, or no stored
        ' value, leaves the bar at 0 and the timer off.
        If GetSetting(My.Application.Info.Title, "Properties", "odczyt_po_uruchomieniu", "") = "tak" Then
            tasma_odczyt_danych.Minimum = 0
            tasma_odczyt_danych.Maximum = 10
            tasma_odczyt_danych.Value = 1
            Timer_czas_do_odczytu.Enabled = True
        Else
            tasma_odczyt_danych.Minimum = 0
            tasma_odczyt_danych.Maximum = 10
            tasma_odczyt_danych.Value = 0
            Timer_czas_do_odczytu.Enabled = False
        End If
    End Sub

    Private Sub Klawisz_Zdarzenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zdarzenia.Click
        On Error Resume Next
        Zdarzenia.ShowDialog()
        Zdarzenia.Close()
        ' Setting the default form instance to Nothing means the next click works with a newly
        ' created form.
        Zdarzenia = Nothing
        Me.Refresh()
    End Sub

    Private Sub Klawisz_Konfiguracja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Konfiguracja.Click
        On Error Resume Next
        Konfiguracja.ShowDialog()
        Konfiguracja.Close()
        Konfiguracja = Nothing
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' End stops the process at once, without running the form's closing events.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next
        End
    End Sub

    Private Sub Klawisz_Zatrzymaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zatrzymaj.Click
        On Error Resume Next
        ' Only the opening tick in Timer_otwieranie_formy_Tick enables this timer, so once it is
        ' stopped the countdown does not resume during this run.
        Timer_czas_do_odczytu.Enabled = False
        tasma_odczyt_danych.Value = 0
        txtAutomatyczne.Visible = False

    End Sub

    Private Sub Timer_czas_do_odczytu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_czas_do_odczytu.Tick
        On Error Resume Next

        tasma_odczyt_danych.Value = tasma_odczyt_danych.Value + 1
        ' Subtraction binds tighter than &, so at Value 2 the label reads "8 sek".
        txtAutomatyczne.Text = "zdarzenia zostaną odczytane za: " & 10 - tasma_odczyt_danych.Value & " sek"
        ' With a start value of 1, nine ticks reach 10 before the events form opens.
        If tasma_odczyt_danych.Value = 10 Then
            Timer_czas_do_odczytu.Enabled = False
            ' The flag is set before the dialog opens, so the events form is shown in the
            ' automatic-read state.
            Automatyczny_odczyt = "tak"
            Zdarzenia.ShowDialog()
            Zdarzenia.Close()
            Zdarzenia = Nothing
            ' The timer is already off, so the automatic read happens at most once per countdown.
            tasma_odczyt_danych.Value = 0

        End If
    End Sub
End Class
