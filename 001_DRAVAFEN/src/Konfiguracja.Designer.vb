Partial Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to modyfikować, używając Projektanta formularzy systemu Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Konfiguracja))
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox
        Me.czy_exportowac_dane = New System.Windows.Forms.CheckBox
        Me.txt_Port = New System.Windows.Forms.ComboBox
        Me.napis_Port = New System.Windows.Forms.Label
        Me.txt_IP = New System.Windows.Forms.TextBox
        Me.Klawisz_Ustaw_czas = New System.Windows.Forms.Button
        Me.Klawisz_usun_linie = New System.Windows.Forms.Button
        Me.odczyt_po_uruchomieniu = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Klawisz_Dodaj_linie = New System.Windows.Forms.Button
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.Informacja = New System.Windows.Forms.GroupBox
        Me.boxInformacja = New System.Windows.Forms.TextBox
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Nazwa_urzadzenia = New System.Windows.Forms.TextBox
        Me.Klawisz_Anuluj = New System.Windows.Forms.Button
        Me.ramka_parametry = New System.Windows.Forms.GroupBox
        Me.ch_Linia_zablokowana = New System.Windows.Forms.CheckBox
        Me.Klawisz_Zapisz = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Pusty = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Urzadzenie = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Tabela_Kontrolery = New System.Windows.Forms.DataGridView
        Me.ramka_2430 = New System.Windows.Forms.GroupBox
        Me.DS2430_autoryz = New System.Windows.Forms.CheckBox
        Me.ramka_przekazniki_2430 = New System.Windows.Forms.GroupBox
        Me.DS2430_przekazniki = New System.Windows.Forms.CheckBox
        Me.DS2430_czas_przek = New System.Windows.Forms.ComboBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.DS2430_kasowanie_kart = New System.Windows.Forms.Button
        Me.DS2430_kasowanie_zdarzen = New System.Windows.Forms.Button
        Me.ramka_programowanie_2430 = New System.Windows.Forms.GroupBox
        Me.informacja_2430 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Sprawdzana_karta = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Wpisywana_karta = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Blad_karty = New System.Windows.Forms.TextBox
        Me.Klawisz_sprawdzanie_kart = New System.Windows.Forms.Button
        Me.Klawisz_wpisywanie_kart = New System.Windows.Forms.Button
        Me.ramka_export = New System.Windows.Forms.GroupBox
        Me.Klawisz_sprawdzanie_karty = New System.Windows.Forms.Button
        Me.Klawisz_zapisz_export = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.ramka_export_naglowek = New System.Windows.Forms.GroupBox
        Me.txt_naglowek = New System.Windows.Forms.TextBox
        Me.ramka_export_numer = New System.Windows.Forms.GroupBox
        Me.ch_rejestrator_4 = New System.Windows.Forms.RadioButton
        Me.ch_rejestrator_3 = New System.Windows.Forms.RadioButton
        Me.ch_rejestrator_2 = New System.Windows.Forms.RadioButton
        Me.ch_rejestrator_1 = New System.Windows.Forms.RadioButton
        Me.ramka_export_zakonczenie_wiersza = New System.Windows.Forms.GroupBox
        Me.txt_zakonczenie = New System.Windows.Forms.TextBox
        Me.txt_separator = New System.Windows.Forms.TextBox
        Me.ch_separator = New System.Windows.Forms.CheckBox
        Me.ramka_export_zdarzenia = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txt_wejscie_S = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txt_wyjscie_S = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txt_wyjscie = New System.Windows.Forms.TextBox
        Me.txt_wejscie = New System.Windows.Forms.TextBox
        Me.kolejnosc_zdarzenie = New System.Windows.Forms.TextBox
        Me.ramka_export_godzina = New System.Windows.Forms.GroupBox
        Me.ch_czas_2 = New System.Windows.Forms.RadioButton
        Me.ch_czas_1 = New System.Windows.Forms.RadioButton
        Me.kolejnosc_czas = New System.Windows.Forms.TextBox
        Me.ramka_export_data = New System.Windows.Forms.GroupBox
        Me.ch_data_5 = New System.Windows.Forms.RadioButton
        Me.ch_data_4 = New System.Windows.Forms.RadioButton
        Me.ch_data_3 = New System.Windows.Forms.RadioButton
        Me.ch_data_2 = New System.Windows.Forms.RadioButton
        Me.ch_data_1 = New System.Windows.Forms.RadioButton
        Me.kolejnosc_data = New System.Windows.Forms.TextBox
        Me.ramka_export_numer_karty = New System.Windows.Forms.GroupBox
        Me.ch_karta_2 = New System.Windows.Forms.RadioButton
        Me.ch_karta_1 = New System.Windows.Forms.RadioButton
        Me.kolejnosc_karta = New System.Windows.Forms.TextBox
        Me.kolejnosc_rejestrator = New System.Windows.Forms.TextBox
        Me.txt_scieszka = New System.Windows.Forms.TextBox
        Me.ramka_TEST = New System.Windows.Forms.GroupBox
        Me.test_przeksztalcony = New System.Windows.Forms.TextBox
        Me.test_rekord = New System.Windows.Forms.TextBox
        Me.Klawisz_przeksztalcanie_rekord = New System.Windows.Forms.Button
        Me.test_zakonczenie = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.test_wyj_sluzbowe = New System.Windows.Forms.TextBox
        Me.test_wej_sluzbowe = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.test_wyjscie = New System.Windows.Forms.TextBox
        Me.test_wejscie = New System.Windows.Forms.TextBox
        Me.test_kolejnosc_zdarzenie = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.test_kolejnosc_czas = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.test_data = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.test_kolejnosc_karta = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.test_rejestrator = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.test_naglowek = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.test_czas = New System.Windows.Forms.TextBox
        Me.test_kolejnosc_data = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.test_karta = New System.Windows.Forms.TextBox
        Me.test_kolejnosc_rejestrator = New System.Windows.Forms.TextBox
        Me.test_czy_separator = New System.Windows.Forms.TextBox
        Me.test_separator = New System.Windows.Forms.TextBox
        Me.test_scieszka = New System.Windows.Forms.TextBox
        Me.Ekran = New System.Windows.Forms.GroupBox
        Me.raport_export_linie = New System.Windows.Forms.GroupBox
        Me.ch_jeden_plik = New System.Windows.Forms.RadioButton
        Me.ch_oddzielne_pliki = New System.Windows.Forms.RadioButton
        Me.Fr_klawisze.SuspendLayout()
        Me.Informacja.SuspendLayout()
        Me.ramka_parametry.SuspendLayout()
        CType(Me.Tabela_Kontrolery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ramka_2430.SuspendLayout()
        Me.ramka_przekazniki_2430.SuspendLayout()
        Me.ramka_programowanie_2430.SuspendLayout()
        Me.ramka_export.SuspendLayout()
        Me.ramka_export_naglowek.SuspendLayout()
        Me.ramka_export_numer.SuspendLayout()
        Me.ramka_export_zakonczenie_wiersza.SuspendLayout()
        Me.ramka_export_zdarzenia.SuspendLayout()
        Me.ramka_export_godzina.SuspendLayout()
        Me.ramka_export_data.SuspendLayout()
        Me.ramka_export_numer_karty.SuspendLayout()
        Me.ramka_TEST.SuspendLayout()
        Me.Ekran.SuspendLayout()
        Me.raport_export_linie.SuspendLayout()
        Me.SuspendLayout()
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.czy_exportowac_dane)
        Me.Fr_klawisze.Controls.Add(Me.txt_Port)
        Me.Fr_klawisze.Controls.Add(Me.napis_Port)
        Me.Fr_klawisze.Controls.Add(Me.txt_IP)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Ustaw_czas)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_usun_linie)
        Me.Fr_klawisze.Controls.Add(Me.odczyt_po_uruchomieniu)
        Me.Fr_klawisze.Controls.Add(Me.Label3)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Dodaj_linie)
        Me.Fr_klawisze.Location = New System.Drawing.Point(6, 7)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Size = New System.Drawing.Size(826, 60)
        Me.Fr_klawisze.TabIndex = 201
        Me.Fr_klawisze.TabStop = False
        '
        'czy_exportowac_dane
        '
        Me.czy_exportowac_dane.AutoSize = True
        Me.czy_exportowac_dane.Checked = True
        Me.czy_exportowac_dane.CheckState = System.Windows.Forms.CheckState.Checked
        Me.czy_exportowac_dane.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.czy_exportowac_dane.Location = New System.Drawing.Point(524, 37)
        Me.czy_exportowac_dane.Name = "czy_exportowac_dane"
        Me.czy_exportowac_dane.Size = New System.Drawing.Size(157, 17)
        Me.czy_exportowac_dane.TabIndex = 1521
        Me.czy_exportowac_dane.Text = "czy exportować dane ?"
        Me.czy_exportowac_dane.UseVisualStyleBackColor = True
        '
        'txt_Port
        '
        Me.txt_Port.FormattingEnabled = True
        Me.txt_Port.Items.AddRange(New Object() {"1007", "1008", "1009", "1010"})
        Me.txt_Port.Location = New System.Drawing.Point(434, 20)
        Me.txt_Port.Name = "txt_Port"
        Me.txt_Port.Size = New System.Drawing.Size(62, 21)
        Me.txt_Port.TabIndex = 1519
        Me.txt_Port.Text = "1007"
        '
        'napis_Port
        '
        Me.napis_Port.AutoSize = True
        Me.napis_Port.Location = New System.Drawing.Point(404, 24)
        Me.napis_Port.Name = "napis_Port"
        Me.napis_Port.Size = New System.Drawing.Size(26, 13)
        Me.napis_Port.TabIndex = 294
        Me.napis_Port.Text = "Port"
        '
        'txt_IP
        '
        Me.txt_IP.Location = New System.Drawing.Point(276, 20)
        Me.txt_IP.MaxLength = 15
        Me.txt_IP.Name = "txt_IP"
        Me.txt_IP.Size = New System.Drawing.Size(118, 20)
        Me.txt_IP.TabIndex = 1520
        Me.txt_IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_Ustaw_czas
        '
        Me.Klawisz_Ustaw_czas.Location = New System.Drawing.Point(171, 12)
        Me.Klawisz_Ustaw_czas.Name = "Klawisz_Ustaw_czas"
        Me.Klawisz_Ustaw_czas.Size = New System.Drawing.Size(80, 35)
        Me.Klawisz_Ustaw_czas.TabIndex = 224
        Me.Klawisz_Ustaw_czas.Text = "Ustaw czas"
        Me.Klawisz_Ustaw_czas.UseVisualStyleBackColor = True
        '
        'Klawisz_usun_linie
        '
        Me.Klawisz_usun_linie.Location = New System.Drawing.Point(88, 12)
        Me.Klawisz_usun_linie.Name = "Klawisz_usun_linie"
        Me.Klawisz_usun_linie.Size = New System.Drawing.Size(80, 35)
        Me.Klawisz_usun_linie.TabIndex = 223
        Me.Klawisz_usun_linie.Text = "Usuń"
        Me.Klawisz_usun_linie.UseVisualStyleBackColor = True
        '
        'odczyt_po_uruchomieniu
        '
        Me.odczyt_po_uruchomieniu.AutoSize = True
        Me.odczyt_po_uruchomieniu.Checked = True
        Me.odczyt_po_uruchomieniu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.odczyt_po_uruchomieniu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.odczyt_po_uruchomieniu.Location = New System.Drawing.Point(524, 14)
        Me.odczyt_po_uruchomieniu.Name = "odczyt_po_uruchomieniu"
        Me.odczyt_po_uruchomieniu.Size = New System.Drawing.Size(297, 17)
        Me.odczyt_po_uruchomieniu.TabIndex = 102
        Me.odczyt_po_uruchomieniu.Text = "odczytwanie zdarzeń po uruchomieniu programu"
        Me.odczyt_po_uruchomieniu.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(257, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 13)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "IP"
        '
        'Klawisz_Dodaj_linie
        '
        Me.Klawisz_Dodaj_linie.Location = New System.Drawing.Point(5, 12)
        Me.Klawisz_Dodaj_linie.Name = "Klawisz_Dodaj_linie"
        Me.Klawisz_Dodaj_linie.Size = New System.Drawing.Size(80, 35)
        Me.Klawisz_Dodaj_linie.TabIndex = 222
        Me.Klawisz_Dodaj_linie.Text = "Dodaj"
        Me.Klawisz_Dodaj_linie.UseVisualStyleBackColor = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(873, 15)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(140, 35)
        Me.Klawisz_Koniec.TabIndex = 60
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(6, 71)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(516, 12)
        Me.Tasma.TabIndex = 202
        '
        'Informacja
        '
        Me.Informacja.Controls.Add(Me.boxInformacja)
        Me.Informacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Informacja.Location = New System.Drawing.Point(1449, 9)
        Me.Informacja.Name = "Informacja"
        Me.Informacja.Size = New System.Drawing.Size(304, 39)
        Me.Informacja.TabIndex = 208
        Me.Informacja.TabStop = False
        Me.Informacja.Text = "Info"
        Me.Informacja.Visible = False
        '
        'boxInformacja
        '
        Me.boxInformacja.BackColor = System.Drawing.SystemColors.Control
        Me.boxInformacja.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.boxInformacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.boxInformacja.Location = New System.Drawing.Point(9, 47)
        Me.boxInformacja.Multiline = True
        Me.boxInformacja.Name = "boxInformacja"
        Me.boxInformacja.Size = New System.Drawing.Size(292, 462)
        Me.boxInformacja.TabIndex = 0
        '
        'Nazwa_urzadzenia
        '
        Me.Nazwa_urzadzenia.Location = New System.Drawing.Point(47, 52)
        Me.Nazwa_urzadzenia.MaxLength = 20
        Me.Nazwa_urzadzenia.Name = "Nazwa_urzadzenia"
        Me.Nazwa_urzadzenia.Size = New System.Drawing.Size(248, 20)
        Me.Nazwa_urzadzenia.TabIndex = 2
        '
        'Klawisz_Anuluj
        '
        Me.Klawisz_Anuluj.Location = New System.Drawing.Point(155, 10)
        Me.Klawisz_Anuluj.Name = "Klawisz_Anuluj"
        Me.Klawisz_Anuluj.Size = New System.Drawing.Size(140, 35)
        Me.Klawisz_Anuluj.TabIndex = 100
        Me.Klawisz_Anuluj.Text = "Anuluj"
        Me.Klawisz_Anuluj.UseVisualStyleBackColor = True
        '
        'ramka_parametry
        '
        Me.ramka_parametry.Controls.Add(Me.ch_Linia_zablokowana)
        Me.ramka_parametry.Controls.Add(Me.Klawisz_Anuluj)
        Me.ramka_parametry.Controls.Add(Me.Klawisz_Zapisz)
        Me.ramka_parametry.Controls.Add(Me.Label1)
        Me.ramka_parametry.Controls.Add(Me.Nazwa_urzadzenia)
        Me.ramka_parametry.Location = New System.Drawing.Point(528, 62)
        Me.ramka_parametry.Name = "ramka_parametry"
        Me.ramka_parametry.Size = New System.Drawing.Size(304, 98)
        Me.ramka_parametry.TabIndex = 203
        Me.ramka_parametry.TabStop = False
        '
        'ch_Linia_zablokowana
        '
        Me.ch_Linia_zablokowana.AutoSize = True
        Me.ch_Linia_zablokowana.Location = New System.Drawing.Point(47, 76)
        Me.ch_Linia_zablokowana.Name = "ch_Linia_zablokowana"
        Me.ch_Linia_zablokowana.Size = New System.Drawing.Size(110, 17)
        Me.ch_Linia_zablokowana.TabIndex = 102
        Me.ch_Linia_zablokowana.Text = "linia zablokowana"
        Me.ch_Linia_zablokowana.UseVisualStyleBackColor = True
        '
        'Klawisz_Zapisz
        '
        Me.Klawisz_Zapisz.Location = New System.Drawing.Point(9, 10)
        Me.Klawisz_Zapisz.Name = "Klawisz_Zapisz"
        Me.Klawisz_Zapisz.Size = New System.Drawing.Size(140, 35)
        Me.Klawisz_Zapisz.TabIndex = 99
        Me.Klawisz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zapisz.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Nazwa"
        '
        'Pusty
        '
        Me.Pusty.HeaderText = ""
        Me.Pusty.Name = "Pusty"
        Me.Pusty.ReadOnly = True
        '
        'Urzadzenie
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Urzadzenie.DefaultCellStyle = DataGridViewCellStyle1
        Me.Urzadzenie.HeaderText = "Urządzenie"
        Me.Urzadzenie.Name = "Urzadzenie"
        Me.Urzadzenie.ReadOnly = True
        Me.Urzadzenie.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Urzadzenie.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Urzadzenie.Width = 70
        '
        'Godzina
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle2
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 60
        '
        'Data
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle3
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 70
        '
        'Status
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Status.DefaultCellStyle = DataGridViewCellStyle4
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status.Width = 40
        '
        'Nazwa
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle5
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Nazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwa.Width = 220
        '
        'Linia
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle6
        Me.Linia.HeaderText = "Linia"
        Me.Linia.MaxInputLength = 3
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 35
        '
        'Tabela_Kontrolery
        '
        Me.Tabela_Kontrolery.AllowUserToAddRows = False
        Me.Tabela_Kontrolery.AllowUserToDeleteRows = False
        Me.Tabela_Kontrolery.AllowUserToResizeColumns = False
        Me.Tabela_Kontrolery.AllowUserToResizeRows = False
        Me.Tabela_Kontrolery.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_Kontrolery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_Kontrolery.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.Tabela_Kontrolery.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_Kontrolery.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Linia, Me.Nazwa, Me.Status, Me.Data, Me.Godzina, Me.Urzadzenie, Me.Pusty})
        Me.Tabela_Kontrolery.Location = New System.Drawing.Point(6, 89)
        Me.Tabela_Kontrolery.MultiSelect = False
        Me.Tabela_Kontrolery.Name = "Tabela_Kontrolery"
        Me.Tabela_Kontrolery.ReadOnly = True
        Me.Tabela_Kontrolery.RowHeadersVisible = False
        Me.Tabela_Kontrolery.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_Kontrolery.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.Tabela_Kontrolery.RowTemplate.Height = 18
        Me.Tabela_Kontrolery.RowTemplate.ReadOnly = True
        Me.Tabela_Kontrolery.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_Kontrolery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tabela_Kontrolery.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_Kontrolery.ShowCellToolTips = False
        Me.Tabela_Kontrolery.Size = New System.Drawing.Size(516, 670)
        Me.Tabela_Kontrolery.TabIndex = 210
        '
        'ramka_2430
        '
        Me.ramka_2430.Controls.Add(Me.DS2430_autoryz)
        Me.ramka_2430.Controls.Add(Me.ramka_przekazniki_2430)
        Me.ramka_2430.Controls.Add(Me.DS2430_kasowanie_kart)
        Me.ramka_2430.Controls.Add(Me.DS2430_kasowanie_zdarzen)
        Me.ramka_2430.Controls.Add(Me.ramka_programowanie_2430)
        Me.ramka_2430.Location = New System.Drawing.Point(528, 167)
        Me.ramka_2430.Name = "ramka_2430"
        Me.ramka_2430.Size = New System.Drawing.Size(488, 142)
        Me.ramka_2430.TabIndex = 231
        Me.ramka_2430.TabStop = False
        Me.ramka_2430.Text = "DS-2430"
        Me.ramka_2430.Visible = False
        '
        'DS2430_autoryz
        '
        Me.DS2430_autoryz.AutoSize = True
        Me.DS2430_autoryz.Location = New System.Drawing.Point(8, 20)
        Me.DS2430_autoryz.Name = "DS2430_autoryz"
        Me.DS2430_autoryz.Size = New System.Drawing.Size(224, 17)
        Me.DS2430_autoryz.TabIndex = 232
        Me.DS2430_autoryz.Text = "autoryzacja - karty wpisane do rejestratora"
        Me.DS2430_autoryz.UseVisualStyleBackColor = True
        '
        'ramka_przekazniki_2430
        '
        Me.ramka_przekazniki_2430.Controls.Add(Me.DS2430_przekazniki)
        Me.ramka_przekazniki_2430.Controls.Add(Me.DS2430_czas_przek)
        Me.ramka_przekazniki_2430.Controls.Add(Me.Label65)
        Me.ramka_przekazniki_2430.Location = New System.Drawing.Point(4, 39)
        Me.ramka_przekazniki_2430.Name = "ramka_przekazniki_2430"
        Me.ramka_przekazniki_2430.Size = New System.Drawing.Size(240, 59)
        Me.ramka_przekazniki_2430.TabIndex = 233
        Me.ramka_przekazniki_2430.TabStop = False
        '
        'DS2430_przekazniki
        '
        Me.DS2430_przekazniki.AutoSize = True
        Me.DS2430_przekazniki.Location = New System.Drawing.Point(4, 10)
        Me.DS2430_przekazniki.Name = "DS2430_przekazniki"
        Me.DS2430_przekazniki.Size = New System.Drawing.Size(111, 17)
        Me.DS2430_przekazniki.TabIndex = 197
        Me.DS2430_przekazniki.Text = "włącz przekaźniki"
        Me.DS2430_przekazniki.UseVisualStyleBackColor = True
        '
        'DS2430_czas_przek
        '
        Me.DS2430_czas_przek.FormattingEnabled = True
        Me.DS2430_czas_przek.Location = New System.Drawing.Point(4, 32)
        Me.DS2430_czas_przek.Name = "DS2430_czas_przek"
        Me.DS2430_czas_przek.Size = New System.Drawing.Size(38, 21)
        Me.DS2430_czas_przek.TabIndex = 72
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(43, 37)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(164, 13)
        Me.Label65.TabIndex = 70
        Me.Label65.Text = "czas zwarcia styków przekaźnika"
        '
        'DS2430_kasowanie_kart
        '
        Me.DS2430_kasowanie_kart.Location = New System.Drawing.Point(136, 105)
        Me.DS2430_kasowanie_kart.Name = "DS2430_kasowanie_kart"
        Me.DS2430_kasowanie_kart.Size = New System.Drawing.Size(108, 30)
        Me.DS2430_kasowanie_kart.TabIndex = 231
        Me.DS2430_kasowanie_kart.Text = "Kasowanie kart"
        Me.DS2430_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'DS2430_kasowanie_zdarzen
        '
        Me.DS2430_kasowanie_zdarzen.Location = New System.Drawing.Point(5, 105)
        Me.DS2430_kasowanie_zdarzen.Name = "DS2430_kasowanie_zdarzen"
        Me.DS2430_kasowanie_zdarzen.Size = New System.Drawing.Size(114, 30)
        Me.DS2430_kasowanie_zdarzen.TabIndex = 230
        Me.DS2430_kasowanie_zdarzen.Text = "Kasowanie zdarzeń"
        Me.DS2430_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'ramka_programowanie_2430
        '
        Me.ramka_programowanie_2430.Controls.Add(Me.informacja_2430)
        Me.ramka_programowanie_2430.Controls.Add(Me.Label15)
        Me.ramka_programowanie_2430.Controls.Add(Me.Sprawdzana_karta)
        Me.ramka_programowanie_2430.Controls.Add(Me.Label14)
        Me.ramka_programowanie_2430.Controls.Add(Me.Wpisywana_karta)
        Me.ramka_programowanie_2430.Controls.Add(Me.Label13)
        Me.ramka_programowanie_2430.Controls.Add(Me.Blad_karty)
        Me.ramka_programowanie_2430.Controls.Add(Me.Klawisz_sprawdzanie_kart)
        Me.ramka_programowanie_2430.Controls.Add(Me.Klawisz_wpisywanie_kart)
        Me.ramka_programowanie_2430.Location = New System.Drawing.Point(251, 8)
        Me.ramka_programowanie_2430.Name = "ramka_programowanie_2430"
        Me.ramka_programowanie_2430.Size = New System.Drawing.Size(234, 130)
        Me.ramka_programowanie_2430.TabIndex = 198
        Me.ramka_programowanie_2430.TabStop = False
        '
        'informacja_2430
        '
        Me.informacja_2430.AutoSize = True
        Me.informacja_2430.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.informacja_2430.ForeColor = System.Drawing.Color.Red
        Me.informacja_2430.Location = New System.Drawing.Point(11, 109)
        Me.informacja_2430.Name = "informacja_2430"
        Me.informacja_2430.Size = New System.Drawing.Size(0, 13)
        Me.informacja_2430.TabIndex = 201
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(136, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(91, 13)
        Me.Label15.TabIndex = 200
        Me.Label15.Text = "sprawdzana karta"
        '
        'Sprawdzana_karta
        '
        Me.Sprawdzana_karta.Location = New System.Drawing.Point(119, 13)
        Me.Sprawdzana_karta.MaxLength = 20
        Me.Sprawdzana_karta.Name = "Sprawdzana_karta"
        Me.Sprawdzana_karta.Size = New System.Drawing.Size(109, 20)
        Me.Sprawdzana_karta.TabIndex = 199
        Me.Sprawdzana_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(142, 73)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(86, 13)
        Me.Label14.TabIndex = 198
        Me.Label14.Text = "wpisywana karta"
        '
        'Wpisywana_karta
        '
        Me.Wpisywana_karta.Location = New System.Drawing.Point(120, 50)
        Me.Wpisywana_karta.MaxLength = 20
        Me.Wpisywana_karta.Name = "Wpisywana_karta"
        Me.Wpisywana_karta.Size = New System.Drawing.Size(109, 20)
        Me.Wpisywana_karta.TabIndex = 197
        Me.Wpisywana_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(199, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 196
        Me.Label13.Text = "błąd"
        '
        'Blad_karty
        '
        Me.Blad_karty.Location = New System.Drawing.Point(120, 88)
        Me.Blad_karty.MaxLength = 20
        Me.Blad_karty.Name = "Blad_karty"
        Me.Blad_karty.Size = New System.Drawing.Size(109, 20)
        Me.Blad_karty.TabIndex = 191
        Me.Blad_karty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_sprawdzanie_kart
        '
        Me.Klawisz_sprawdzanie_kart.Location = New System.Drawing.Point(5, 61)
        Me.Klawisz_sprawdzanie_kart.Name = "Klawisz_sprawdzanie_kart"
        Me.Klawisz_sprawdzanie_kart.Size = New System.Drawing.Size(106, 40)
        Me.Klawisz_sprawdzanie_kart.TabIndex = 190
        Me.Klawisz_sprawdzanie_kart.Text = "Sprawdzanie wpisanych kart"
        Me.Klawisz_sprawdzanie_kart.UseVisualStyleBackColor = True
        '
        'Klawisz_wpisywanie_kart
        '
        Me.Klawisz_wpisywanie_kart.Location = New System.Drawing.Point(5, 12)
        Me.Klawisz_wpisywanie_kart.Name = "Klawisz_wpisywanie_kart"
        Me.Klawisz_wpisywanie_kart.Size = New System.Drawing.Size(106, 40)
        Me.Klawisz_wpisywanie_kart.TabIndex = 189
        Me.Klawisz_wpisywanie_kart.Text = "Wpisywanie kart do rejestratora"
        Me.Klawisz_wpisywanie_kart.UseVisualStyleBackColor = True
        '
        'ramka_export
        '
        Me.ramka_export.Controls.Add(Me.raport_export_linie)
        Me.ramka_export.Controls.Add(Me.Klawisz_sprawdzanie_karty)
        Me.ramka_export.Controls.Add(Me.Klawisz_zapisz_export)
        Me.ramka_export.Controls.Add(Me.Label33)
        Me.ramka_export.Controls.Add(Me.ramka_export_naglowek)
        Me.ramka_export.Controls.Add(Me.ramka_export_numer)
        Me.ramka_export.Controls.Add(Me.ramka_export_zakonczenie_wiersza)
        Me.ramka_export.Controls.Add(Me.txt_separator)
        Me.ramka_export.Controls.Add(Me.ch_separator)
        Me.ramka_export.Controls.Add(Me.ramka_export_zdarzenia)
        Me.ramka_export.Controls.Add(Me.kolejnosc_zdarzenie)
        Me.ramka_export.Controls.Add(Me.ramka_export_godzina)
        Me.ramka_export.Controls.Add(Me.kolejnosc_czas)
        Me.ramka_export.Controls.Add(Me.ramka_export_data)
        Me.ramka_export.Controls.Add(Me.kolejnosc_data)
        Me.ramka_export.Controls.Add(Me.ramka_export_numer_karty)
        Me.ramka_export.Controls.Add(Me.kolejnosc_karta)
        Me.ramka_export.Controls.Add(Me.kolejnosc_rejestrator)
        Me.ramka_export.Controls.Add(Me.txt_scieszka)
        Me.ramka_export.Location = New System.Drawing.Point(528, 311)
        Me.ramka_export.Name = "ramka_export"
        Me.ramka_export.Size = New System.Drawing.Size(488, 448)
        Me.ramka_export.TabIndex = 235
        Me.ramka_export.TabStop = False
        Me.ramka_export.Text = "Format exportu"
        '
        'Klawisz_sprawdzanie_karty
        '
        Me.Klawisz_sprawdzanie_karty.Location = New System.Drawing.Point(373, 405)
        Me.Klawisz_sprawdzanie_karty.Name = "Klawisz_sprawdzanie_karty"
        Me.Klawisz_sprawdzanie_karty.Size = New System.Drawing.Size(112, 35)
        Me.Klawisz_sprawdzanie_karty.TabIndex = 315
        Me.Klawisz_sprawdzanie_karty.Text = "Sprawdź plik karty"
        Me.Klawisz_sprawdzanie_karty.UseVisualStyleBackColor = True
        '
        'Klawisz_zapisz_export
        '
        Me.Klawisz_zapisz_export.Location = New System.Drawing.Point(194, 405)
        Me.Klawisz_zapisz_export.Name = "Klawisz_zapisz_export"
        Me.Klawisz_zapisz_export.Size = New System.Drawing.Size(173, 35)
        Me.Klawisz_zapisz_export.TabIndex = 314
        Me.Klawisz_zapisz_export.Text = "Zapisz format exportu"
        Me.Klawisz_zapisz_export.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(312, 11)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(165, 13)
        Me.Label33.TabIndex = 313
        Me.Label33.Text = "gdzie zapisać przekształcony plik"
        '
        'ramka_export_naglowek
        '
        Me.ramka_export_naglowek.Controls.Add(Me.txt_naglowek)
        Me.ramka_export_naglowek.Location = New System.Drawing.Point(6, 92)
        Me.ramka_export_naglowek.Name = "ramka_export_naglowek"
        Me.ramka_export_naglowek.Size = New System.Drawing.Size(229, 40)
        Me.ramka_export_naglowek.TabIndex = 311
        Me.ramka_export_naglowek.TabStop = False
        Me.ramka_export_naglowek.Text = "nagłówek wiersza"
        '
        'txt_naglowek
        '
        Me.txt_naglowek.Location = New System.Drawing.Point(4, 15)
        Me.txt_naglowek.MaxLength = 20
        Me.txt_naglowek.Name = "txt_naglowek"
        Me.txt_naglowek.Size = New System.Drawing.Size(219, 20)
        Me.txt_naglowek.TabIndex = 306
        Me.txt_naglowek.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ramka_export_numer
        '
        Me.ramka_export_numer.Controls.Add(Me.ch_rejestrator_4)
        Me.ramka_export_numer.Controls.Add(Me.ch_rejestrator_3)
        Me.ramka_export_numer.Controls.Add(Me.ch_rejestrator_2)
        Me.ramka_export_numer.Controls.Add(Me.ch_rejestrator_1)
        Me.ramka_export_numer.Location = New System.Drawing.Point(50, 133)
        Me.ramka_export_numer.Name = "ramka_export_numer"
        Me.ramka_export_numer.Size = New System.Drawing.Size(433, 47)
        Me.ramka_export_numer.TabIndex = 311
        Me.ramka_export_numer.TabStop = False
        Me.ramka_export_numer.Text = "numer rejestratora"
        '
        'ch_rejestrator_4
        '
        Me.ch_rejestrator_4.AutoSize = True
        Me.ch_rejestrator_4.Location = New System.Drawing.Point(345, 21)
        Me.ch_rejestrator_4.Name = "ch_rejestrator_4"
        Me.ch_rejestrator_4.Size = New System.Drawing.Size(83, 17)
        Me.ch_rejestrator_4.TabIndex = 316
        Me.ch_rejestrator_4.Text = "DEC  ( 001 )"
        Me.ch_rejestrator_4.UseVisualStyleBackColor = True
        '
        'ch_rejestrator_3
        '
        Me.ch_rejestrator_3.AutoSize = True
        Me.ch_rejestrator_3.Location = New System.Drawing.Point(240, 21)
        Me.ch_rejestrator_3.Name = "ch_rejestrator_3"
        Me.ch_rejestrator_3.Size = New System.Drawing.Size(77, 17)
        Me.ch_rejestrator_3.TabIndex = 315
        Me.ch_rejestrator_3.Text = "DEC  ( 01 )"
        Me.ch_rejestrator_3.UseVisualStyleBackColor = True
        '
        'ch_rejestrator_2
        '
        Me.ch_rejestrator_2.AutoSize = True
        Me.ch_rejestrator_2.Location = New System.Drawing.Point(155, 21)
        Me.ch_rejestrator_2.Name = "ch_rejestrator_2"
        Me.ch_rejestrator_2.Size = New System.Drawing.Size(71, 17)
        Me.ch_rejestrator_2.TabIndex = 314
        Me.ch_rejestrator_2.Text = "DEC  ( 1 )"
        Me.ch_rejestrator_2.UseVisualStyleBackColor = True
        '
        'ch_rejestrator_1
        '
        Me.ch_rejestrator_1.AutoSize = True
        Me.ch_rejestrator_1.Checked = True
        Me.ch_rejestrator_1.Location = New System.Drawing.Point(35, 21)
        Me.ch_rejestrator_1.Name = "ch_rejestrator_1"
        Me.ch_rejestrator_1.Size = New System.Drawing.Size(99, 17)
        Me.ch_rejestrator_1.TabIndex = 313
        Me.ch_rejestrator_1.TabStop = True
        Me.ch_rejestrator_1.Text = "HEX  ( 00...0A )"
        Me.ch_rejestrator_1.UseVisualStyleBackColor = True
        '
        'ramka_export_zakonczenie_wiersza
        '
        Me.ramka_export_zakonczenie_wiersza.Controls.Add(Me.txt_zakonczenie)
        Me.ramka_export_zakonczenie_wiersza.Location = New System.Drawing.Point(5, 395)
        Me.ramka_export_zakonczenie_wiersza.Name = "ramka_export_zakonczenie_wiersza"
        Me.ramka_export_zakonczenie_wiersza.Size = New System.Drawing.Size(183, 47)
        Me.ramka_export_zakonczenie_wiersza.TabIndex = 310
        Me.ramka_export_zakonczenie_wiersza.TabStop = False
        Me.ramka_export_zakonczenie_wiersza.Text = "zakończenie wiersza"
        '
        'txt_zakonczenie
        '
        Me.txt_zakonczenie.Location = New System.Drawing.Point(5, 17)
        Me.txt_zakonczenie.MaxLength = 20
        Me.txt_zakonczenie.Name = "txt_zakonczenie"
        Me.txt_zakonczenie.Size = New System.Drawing.Size(166, 20)
        Me.txt_zakonczenie.TabIndex = 306
        Me.txt_zakonczenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_separator
        '
        Me.txt_separator.Location = New System.Drawing.Point(449, 104)
        Me.txt_separator.MaxLength = 20
        Me.txt_separator.Name = "txt_separator"
        Me.txt_separator.Size = New System.Drawing.Size(29, 20)
        Me.txt_separator.TabIndex = 309
        Me.txt_separator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ch_separator
        '
        Me.ch_separator.AutoSize = True
        Me.ch_separator.Location = New System.Drawing.Point(373, 106)
        Me.ch_separator.Name = "ch_separator"
        Me.ch_separator.Size = New System.Drawing.Size(70, 17)
        Me.ch_separator.TabIndex = 307
        Me.ch_separator.Text = "separator"
        Me.ch_separator.UseVisualStyleBackColor = True
        '
        'ramka_export_zdarzenia
        '
        Me.ramka_export_zdarzenia.Controls.Add(Me.Label19)
        Me.ramka_export_zdarzenia.Controls.Add(Me.txt_wejscie_S)
        Me.ramka_export_zdarzenia.Controls.Add(Me.Label18)
        Me.ramka_export_zdarzenia.Controls.Add(Me.txt_wyjscie_S)
        Me.ramka_export_zdarzenia.Controls.Add(Me.Label17)
        Me.ramka_export_zdarzenia.Controls.Add(Me.Label16)
        Me.ramka_export_zdarzenia.Controls.Add(Me.txt_wyjscie)
        Me.ramka_export_zdarzenia.Controls.Add(Me.txt_wejscie)
        Me.ramka_export_zdarzenia.Location = New System.Drawing.Point(50, 340)
        Me.ramka_export_zdarzenia.Name = "ramka_export_zdarzenia"
        Me.ramka_export_zdarzenia.Size = New System.Drawing.Size(433, 52)
        Me.ramka_export_zdarzenia.TabIndex = 304
        Me.ramka_export_zdarzenia.TabStop = False
        Me.ramka_export_zdarzenia.Text = "rodzaj zdarzenia"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(234, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 312
        Me.Label19.Text = "wejście służbowe"
        '
        'txt_wejscie_S
        '
        Me.txt_wejscie_S.Location = New System.Drawing.Point(270, 26)
        Me.txt_wejscie_S.MaxLength = 20
        Me.txt_wejscie_S.Name = "txt_wejscie_S"
        Me.txt_wejscie_S.Size = New System.Drawing.Size(50, 20)
        Me.txt_wejscie_S.TabIndex = 311
        Me.txt_wejscie_S.Text = "21"
        Me.txt_wejscie_S.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(335, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(90, 13)
        Me.Label18.TabIndex = 310
        Me.Label18.Text = "wyjście służbowe"
        '
        'txt_wyjscie_S
        '
        Me.txt_wyjscie_S.Location = New System.Drawing.Point(361, 26)
        Me.txt_wyjscie_S.MaxLength = 20
        Me.txt_wyjscie_S.Name = "txt_wyjscie_S"
        Me.txt_wyjscie_S.Size = New System.Drawing.Size(50, 20)
        Me.txt_wyjscie_S.TabIndex = 309
        Me.txt_wyjscie_S.Text = "20"
        Me.txt_wyjscie_S.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(182, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(41, 13)
        Me.Label17.TabIndex = 307
        Me.Label17.Text = "wyjście"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(100, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 306
        Me.Label16.Text = "wejście"
        '
        'txt_wyjscie
        '
        Me.txt_wyjscie.Location = New System.Drawing.Point(179, 26)
        Me.txt_wyjscie.MaxLength = 20
        Me.txt_wyjscie.Name = "txt_wyjscie"
        Me.txt_wyjscie.Size = New System.Drawing.Size(50, 20)
        Me.txt_wyjscie.TabIndex = 305
        Me.txt_wyjscie.Text = "00"
        Me.txt_wyjscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_wejscie
        '
        Me.txt_wejscie.Location = New System.Drawing.Point(96, 26)
        Me.txt_wejscie.MaxLength = 20
        Me.txt_wejscie.Name = "txt_wejscie"
        Me.txt_wejscie.Size = New System.Drawing.Size(50, 20)
        Me.txt_wejscie.TabIndex = 304
        Me.txt_wejscie.Text = "01"
        Me.txt_wejscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'kolejnosc_zdarzenie
        '
        Me.kolejnosc_zdarzenie.Location = New System.Drawing.Point(5, 359)
        Me.kolejnosc_zdarzenie.MaxLength = 1
        Me.kolejnosc_zdarzenie.Name = "kolejnosc_zdarzenie"
        Me.kolejnosc_zdarzenie.Size = New System.Drawing.Size(29, 20)
        Me.kolejnosc_zdarzenie.TabIndex = 303
        Me.kolejnosc_zdarzenie.Text = "5"
        Me.kolejnosc_zdarzenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ramka_export_godzina
        '
        Me.ramka_export_godzina.Controls.Add(Me.ch_czas_2)
        Me.ramka_export_godzina.Controls.Add(Me.ch_czas_1)
        Me.ramka_export_godzina.Location = New System.Drawing.Point(50, 297)
        Me.ramka_export_godzina.Name = "ramka_export_godzina"
        Me.ramka_export_godzina.Size = New System.Drawing.Size(433, 40)
        Me.ramka_export_godzina.TabIndex = 302
        Me.ramka_export_godzina.TabStop = False
        Me.ramka_export_godzina.Text = "format czasu    np:  godzina 6:58"
        '
        'ch_czas_2
        '
        Me.ch_czas_2.AutoSize = True
        Me.ch_czas_2.Location = New System.Drawing.Point(113, 18)
        Me.ch_czas_2.Name = "ch_czas_2"
        Me.ch_czas_2.Size = New System.Drawing.Size(52, 17)
        Me.ch_czas_2.TabIndex = 4
        Me.ch_czas_2.Text = "06:58"
        Me.ch_czas_2.UseVisualStyleBackColor = True
        '
        'ch_czas_1
        '
        Me.ch_czas_1.AutoSize = True
        Me.ch_czas_1.Checked = True
        Me.ch_czas_1.Location = New System.Drawing.Point(35, 18)
        Me.ch_czas_1.Name = "ch_czas_1"
        Me.ch_czas_1.Size = New System.Drawing.Size(49, 17)
        Me.ch_czas_1.TabIndex = 3
        Me.ch_czas_1.TabStop = True
        Me.ch_czas_1.Text = "0658"
        Me.ch_czas_1.UseVisualStyleBackColor = True
        '
        'kolejnosc_czas
        '
        Me.kolejnosc_czas.Location = New System.Drawing.Point(5, 306)
        Me.kolejnosc_czas.MaxLength = 1
        Me.kolejnosc_czas.Name = "kolejnosc_czas"
        Me.kolejnosc_czas.Size = New System.Drawing.Size(29, 20)
        Me.kolejnosc_czas.TabIndex = 301
        Me.kolejnosc_czas.Text = "4"
        Me.kolejnosc_czas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ramka_export_data
        '
        Me.ramka_export_data.Controls.Add(Me.ch_data_5)
        Me.ramka_export_data.Controls.Add(Me.ch_data_4)
        Me.ramka_export_data.Controls.Add(Me.ch_data_3)
        Me.ramka_export_data.Controls.Add(Me.ch_data_2)
        Me.ramka_export_data.Controls.Add(Me.ch_data_1)
        Me.ramka_export_data.Location = New System.Drawing.Point(50, 237)
        Me.ramka_export_data.Name = "ramka_export_data"
        Me.ramka_export_data.Size = New System.Drawing.Size(433, 50)
        Me.ramka_export_data.TabIndex = 300
        Me.ramka_export_data.TabStop = False
        Me.ramka_export_data.Text = "format daty     np:  6 lipiec 2018"
        '
        'ch_data_5
        '
        Me.ch_data_5.AutoSize = True
        Me.ch_data_5.Location = New System.Drawing.Point(356, 22)
        Me.ch_data_5.Name = "ch_data_5"
        Me.ch_data_5.Size = New System.Drawing.Size(73, 17)
        Me.ch_data_5.TabIndex = 5
        Me.ch_data_5.Text = "06072018"
        Me.ch_data_5.UseVisualStyleBackColor = True
        '
        'ch_data_4
        '
        Me.ch_data_4.AutoSize = True
        Me.ch_data_4.Location = New System.Drawing.Point(283, 22)
        Me.ch_data_4.Name = "ch_data_4"
        Me.ch_data_4.Size = New System.Drawing.Size(61, 17)
        Me.ch_data_4.TabIndex = 4
        Me.ch_data_4.Text = "060718"
        Me.ch_data_4.UseVisualStyleBackColor = True
        '
        'ch_data_3
        '
        Me.ch_data_3.AutoSize = True
        Me.ch_data_3.Location = New System.Drawing.Point(199, 22)
        Me.ch_data_3.Name = "ch_data_3"
        Me.ch_data_3.Size = New System.Drawing.Size(71, 17)
        Me.ch_data_3.TabIndex = 3
        Me.ch_data_3.Text = "06/07/18"
        Me.ch_data_3.UseVisualStyleBackColor = True
        '
        'ch_data_2
        '
        Me.ch_data_2.AutoSize = True
        Me.ch_data_2.Location = New System.Drawing.Point(112, 22)
        Me.ch_data_2.Name = "ch_data_2"
        Me.ch_data_2.Size = New System.Drawing.Size(73, 17)
        Me.ch_data_2.TabIndex = 2
        Me.ch_data_2.Text = "20180706"
        Me.ch_data_2.UseVisualStyleBackColor = True
        '
        'ch_data_1
        '
        Me.ch_data_1.AutoSize = True
        Me.ch_data_1.Checked = True
        Me.ch_data_1.Location = New System.Drawing.Point(35, 22)
        Me.ch_data_1.Name = "ch_data_1"
        Me.ch_data_1.Size = New System.Drawing.Size(61, 17)
        Me.ch_data_1.TabIndex = 1
        Me.ch_data_1.TabStop = True
        Me.ch_data_1.Text = "180706"
        Me.ch_data_1.UseVisualStyleBackColor = True
        '
        'kolejnosc_data
        '
        Me.kolejnosc_data.Location = New System.Drawing.Point(5, 252)
        Me.kolejnosc_data.MaxLength = 1
        Me.kolejnosc_data.Name = "kolejnosc_data"
        Me.kolejnosc_data.Size = New System.Drawing.Size(29, 20)
        Me.kolejnosc_data.TabIndex = 299
        Me.kolejnosc_data.Text = "3"
        Me.kolejnosc_data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ramka_export_numer_karty
        '
        Me.ramka_export_numer_karty.Controls.Add(Me.ch_karta_2)
        Me.ramka_export_numer_karty.Controls.Add(Me.ch_karta_1)
        Me.ramka_export_numer_karty.Location = New System.Drawing.Point(50, 186)
        Me.ramka_export_numer_karty.Name = "ramka_export_numer_karty"
        Me.ramka_export_numer_karty.Size = New System.Drawing.Size(433, 45)
        Me.ramka_export_numer_karty.TabIndex = 236
        Me.ramka_export_numer_karty.TabStop = False
        Me.ramka_export_numer_karty.Text = "numer karty"
        '
        'ch_karta_2
        '
        Me.ch_karta_2.AutoSize = True
        Me.ch_karta_2.Location = New System.Drawing.Point(241, 20)
        Me.ch_karta_2.Name = "ch_karta_2"
        Me.ch_karta_2.Size = New System.Drawing.Size(133, 17)
        Me.ch_karta_2.TabIndex = 2
        Me.ch_karta_2.Text = "przekształcenie z pliku"
        Me.ch_karta_2.UseVisualStyleBackColor = True
        '
        'ch_karta_1
        '
        Me.ch_karta_1.AutoSize = True
        Me.ch_karta_1.Checked = True
        Me.ch_karta_1.Location = New System.Drawing.Point(35, 20)
        Me.ch_karta_1.Name = "ch_karta_1"
        Me.ch_karta_1.Size = New System.Drawing.Size(172, 17)
        Me.ch_karta_1.TabIndex = 0
        Me.ch_karta_1.TabStop = True
        Me.ch_karta_1.Text = "UID ( numer seryjny 8 znaków )"
        Me.ch_karta_1.UseVisualStyleBackColor = True
        '
        'kolejnosc_karta
        '
        Me.kolejnosc_karta.Location = New System.Drawing.Point(5, 199)
        Me.kolejnosc_karta.MaxLength = 1
        Me.kolejnosc_karta.Name = "kolejnosc_karta"
        Me.kolejnosc_karta.Size = New System.Drawing.Size(29, 20)
        Me.kolejnosc_karta.TabIndex = 298
        Me.kolejnosc_karta.Text = "2"
        Me.kolejnosc_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'kolejnosc_rejestrator
        '
        Me.kolejnosc_rejestrator.Location = New System.Drawing.Point(5, 148)
        Me.kolejnosc_rejestrator.MaxLength = 1
        Me.kolejnosc_rejestrator.Name = "kolejnosc_rejestrator"
        Me.kolejnosc_rejestrator.Size = New System.Drawing.Size(29, 20)
        Me.kolejnosc_rejestrator.TabIndex = 297
        Me.kolejnosc_rejestrator.Text = "1"
        Me.kolejnosc_rejestrator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_scieszka
        '
        Me.txt_scieszka.Location = New System.Drawing.Point(5, 28)
        Me.txt_scieszka.MaxLength = 50
        Me.txt_scieszka.Name = "txt_scieszka"
        Me.txt_scieszka.Size = New System.Drawing.Size(476, 20)
        Me.txt_scieszka.TabIndex = 0
        Me.txt_scieszka.Text = "C:/Zalvanix/Export"
        Me.txt_scieszka.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ramka_TEST
        '
        Me.ramka_TEST.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ramka_TEST.Controls.Add(Me.test_przeksztalcony)
        Me.ramka_TEST.Controls.Add(Me.test_rekord)
        Me.ramka_TEST.Controls.Add(Me.Klawisz_przeksztalcanie_rekord)
        Me.ramka_TEST.Controls.Add(Me.test_zakonczenie)
        Me.ramka_TEST.Controls.Add(Me.Label20)
        Me.ramka_TEST.Controls.Add(Me.Label12)
        Me.ramka_TEST.Controls.Add(Me.Label11)
        Me.ramka_TEST.Controls.Add(Me.Label10)
        Me.ramka_TEST.Controls.Add(Me.test_wyj_sluzbowe)
        Me.ramka_TEST.Controls.Add(Me.test_wej_sluzbowe)
        Me.ramka_TEST.Controls.Add(Me.Label9)
        Me.ramka_TEST.Controls.Add(Me.test_wyjscie)
        Me.ramka_TEST.Controls.Add(Me.test_wejscie)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_zdarzenie)
        Me.ramka_TEST.Controls.Add(Me.Label8)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_czas)
        Me.ramka_TEST.Controls.Add(Me.Label7)
        Me.ramka_TEST.Controls.Add(Me.test_data)
        Me.ramka_TEST.Controls.Add(Me.Label6)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_karta)
        Me.ramka_TEST.Controls.Add(Me.Label5)
        Me.ramka_TEST.Controls.Add(Me.test_rejestrator)
        Me.ramka_TEST.Controls.Add(Me.Label4)
        Me.ramka_TEST.Controls.Add(Me.test_naglowek)
        Me.ramka_TEST.Controls.Add(Me.Label21)
        Me.ramka_TEST.Controls.Add(Me.Label24)
        Me.ramka_TEST.Controls.Add(Me.Label25)
        Me.ramka_TEST.Controls.Add(Me.Label26)
        Me.ramka_TEST.Controls.Add(Me.test_czas)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_data)
        Me.ramka_TEST.Controls.Add(Me.Label27)
        Me.ramka_TEST.Controls.Add(Me.Label28)
        Me.ramka_TEST.Controls.Add(Me.Label29)
        Me.ramka_TEST.Controls.Add(Me.Label30)
        Me.ramka_TEST.Controls.Add(Me.test_karta)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_rejestrator)
        Me.ramka_TEST.Controls.Add(Me.test_czy_separator)
        Me.ramka_TEST.Controls.Add(Me.test_separator)
        Me.ramka_TEST.Controls.Add(Me.test_scieszka)
        Me.ramka_TEST.ForeColor = System.Drawing.Color.Red
        Me.ramka_TEST.Location = New System.Drawing.Point(1083, 1)
        Me.ramka_TEST.Name = "ramka_TEST"
        Me.ramka_TEST.Size = New System.Drawing.Size(342, 529)
        Me.ramka_TEST.TabIndex = 347
        Me.ramka_TEST.TabStop = False
        Me.ramka_TEST.Text = "TEST"
        Me.ramka_TEST.Visible = False
        '
        'test_przeksztalcony
        '
        Me.test_przeksztalcony.Location = New System.Drawing.Point(4, 496)
        Me.test_przeksztalcony.Name = "test_przeksztalcony"
        Me.test_przeksztalcony.Size = New System.Drawing.Size(334, 20)
        Me.test_przeksztalcony.TabIndex = 392
        '
        'test_rekord
        '
        Me.test_rekord.Location = New System.Drawing.Point(4, 423)
        Me.test_rekord.Name = "test_rekord"
        Me.test_rekord.Size = New System.Drawing.Size(334, 20)
        Me.test_rekord.TabIndex = 391
        Me.test_rekord.Text = "ECE3000000FF009C6116000000181002091616000000108ADD"
        '
        'Klawisz_przeksztalcanie_rekord
        '
        Me.Klawisz_przeksztalcanie_rekord.Location = New System.Drawing.Point(35, 449)
        Me.Klawisz_przeksztalcanie_rekord.Name = "Klawisz_przeksztalcanie_rekord"
        Me.Klawisz_przeksztalcanie_rekord.Size = New System.Drawing.Size(207, 35)
        Me.Klawisz_przeksztalcanie_rekord.TabIndex = 390
        Me.Klawisz_przeksztalcanie_rekord.Text = "Przekształcanie rekord"
        Me.Klawisz_przeksztalcanie_rekord.UseVisualStyleBackColor = True
        '
        'test_zakonczenie
        '
        Me.test_zakonczenie.Location = New System.Drawing.Point(167, 398)
        Me.test_zakonczenie.Name = "test_zakonczenie"
        Me.test_zakonczenie.Size = New System.Drawing.Size(75, 20)
        Me.test_zakonczenie.TabIndex = 383
        Me.test_zakonczenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(13, 400)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(90, 13)
        Me.Label20.TabIndex = 382
        Me.Label20.Text = "test_zakonczenie"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 380)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 381
        Me.Label12.Text = "test_wyj_sluzbowe"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 357)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 380
        Me.Label11.Text = "test_wej_sluzbowe"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 338)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 13)
        Me.Label10.TabIndex = 379
        Me.Label10.Text = "test_wyjscie"
        '
        'test_wyj_sluzbowe
        '
        Me.test_wyj_sluzbowe.Location = New System.Drawing.Point(167, 377)
        Me.test_wyj_sluzbowe.Name = "test_wyj_sluzbowe"
        Me.test_wyj_sluzbowe.Size = New System.Drawing.Size(75, 20)
        Me.test_wyj_sluzbowe.TabIndex = 378
        Me.test_wyj_sluzbowe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_wej_sluzbowe
        '
        Me.test_wej_sluzbowe.Location = New System.Drawing.Point(167, 356)
        Me.test_wej_sluzbowe.Name = "test_wej_sluzbowe"
        Me.test_wej_sluzbowe.Size = New System.Drawing.Size(75, 20)
        Me.test_wej_sluzbowe.TabIndex = 377
        Me.test_wej_sluzbowe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 317)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 376
        Me.Label9.Text = "test_wejscie"
        '
        'test_wyjscie
        '
        Me.test_wyjscie.Location = New System.Drawing.Point(167, 335)
        Me.test_wyjscie.Name = "test_wyjscie"
        Me.test_wyjscie.Size = New System.Drawing.Size(75, 20)
        Me.test_wyjscie.TabIndex = 375
        Me.test_wyjscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_wejscie
        '
        Me.test_wejscie.Location = New System.Drawing.Point(167, 314)
        Me.test_wejscie.Name = "test_wejscie"
        Me.test_wejscie.Size = New System.Drawing.Size(75, 20)
        Me.test_wejscie.TabIndex = 374
        Me.test_wejscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_zdarzenie
        '
        Me.test_kolejnosc_zdarzenie.Location = New System.Drawing.Point(213, 293)
        Me.test_kolejnosc_zdarzenie.Name = "test_kolejnosc_zdarzenie"
        Me.test_kolejnosc_zdarzenie.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_zdarzenie.TabIndex = 373
        Me.test_kolejnosc_zdarzenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 275)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 372
        Me.Label8.Text = "test_czas"
        '
        'test_kolejnosc_czas
        '
        Me.test_kolejnosc_czas.Location = New System.Drawing.Point(213, 251)
        Me.test_kolejnosc_czas.Name = "test_kolejnosc_czas"
        Me.test_kolejnosc_czas.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_czas.TabIndex = 371
        Me.test_kolejnosc_czas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 233)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 370
        Me.Label7.Text = "test_data"
        '
        'test_data
        '
        Me.test_data.Location = New System.Drawing.Point(167, 230)
        Me.test_data.Name = "test_data"
        Me.test_data.Size = New System.Drawing.Size(75, 20)
        Me.test_data.TabIndex = 369
        Me.test_data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 368
        Me.Label6.Text = "test_karta"
        '
        'test_kolejnosc_karta
        '
        Me.test_kolejnosc_karta.Location = New System.Drawing.Point(213, 167)
        Me.test_kolejnosc_karta.Name = "test_kolejnosc_karta"
        Me.test_kolejnosc_karta.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_karta.TabIndex = 367
        Me.test_kolejnosc_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 366
        Me.Label5.Text = "test_rejestrator"
        '
        'test_rejestrator
        '
        Me.test_rejestrator.Location = New System.Drawing.Point(167, 146)
        Me.test_rejestrator.Name = "test_rejestrator"
        Me.test_rejestrator.Size = New System.Drawing.Size(75, 20)
        Me.test_rejestrator.TabIndex = 365
        Me.test_rejestrator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 364
        Me.Label4.Text = "test_naglowek"
        '
        'test_naglowek
        '
        Me.test_naglowek.Location = New System.Drawing.Point(167, 104)
        Me.test_naglowek.Name = "test_naglowek"
        Me.test_naglowek.Size = New System.Drawing.Size(75, 20)
        Me.test_naglowek.TabIndex = 363
        Me.test_naglowek.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 296)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(126, 13)
        Me.Label21.TabIndex = 358
        Me.Label21.Text = "test_kolejnosc_zdarzenie"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 253)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(103, 13)
        Me.Label24.TabIndex = 355
        Me.Label24.Text = "test_kolejnosc_czas"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 212)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(102, 13)
        Me.Label25.TabIndex = 354
        Me.Label25.Text = "test_kolejnosc_data"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(10, 170)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(105, 13)
        Me.Label26.TabIndex = 353
        Me.Label26.Text = "test_kolejnosc_karta"
        '
        'test_czas
        '
        Me.test_czas.Location = New System.Drawing.Point(167, 272)
        Me.test_czas.Name = "test_czas"
        Me.test_czas.Size = New System.Drawing.Size(75, 20)
        Me.test_czas.TabIndex = 351
        Me.test_czas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_data
        '
        Me.test_kolejnosc_data.Location = New System.Drawing.Point(213, 209)
        Me.test_kolejnosc_data.Name = "test_kolejnosc_data"
        Me.test_kolejnosc_data.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_data.TabIndex = 350
        Me.test_kolejnosc_data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 128)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(127, 13)
        Me.Label27.TabIndex = 349
        Me.Label27.Text = "test_kolejnosc_rejestrator"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 86)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(74, 13)
        Me.Label28.TabIndex = 348
        Me.Label28.Text = "test_separator"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(3, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(71, 13)
        Me.Label29.TabIndex = 347
        Me.Label29.Text = "test_scieszka"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(10, 65)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 13)
        Me.Label30.TabIndex = 346
        Me.Label30.Text = "test_czy_separator"
        '
        'test_karta
        '
        Me.test_karta.Location = New System.Drawing.Point(167, 188)
        Me.test_karta.Name = "test_karta"
        Me.test_karta.Size = New System.Drawing.Size(75, 20)
        Me.test_karta.TabIndex = 345
        Me.test_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_rejestrator
        '
        Me.test_kolejnosc_rejestrator.Location = New System.Drawing.Point(213, 125)
        Me.test_kolejnosc_rejestrator.Name = "test_kolejnosc_rejestrator"
        Me.test_kolejnosc_rejestrator.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_rejestrator.TabIndex = 344
        Me.test_kolejnosc_rejestrator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_czy_separator
        '
        Me.test_czy_separator.Location = New System.Drawing.Point(167, 62)
        Me.test_czy_separator.Name = "test_czy_separator"
        Me.test_czy_separator.Size = New System.Drawing.Size(75, 20)
        Me.test_czy_separator.TabIndex = 343
        Me.test_czy_separator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_separator
        '
        Me.test_separator.Location = New System.Drawing.Point(167, 83)
        Me.test_separator.Name = "test_separator"
        Me.test_separator.Size = New System.Drawing.Size(75, 20)
        Me.test_separator.TabIndex = 342
        Me.test_separator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_scieszka
        '
        Me.test_scieszka.Location = New System.Drawing.Point(6, 36)
        Me.test_scieszka.Name = "test_scieszka"
        Me.test_scieszka.Size = New System.Drawing.Size(238, 20)
        Me.test_scieszka.TabIndex = 341
        Me.test_scieszka.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ekran
        '
        Me.Ekran.Controls.Add(Me.Fr_klawisze)
        Me.Ekran.Controls.Add(Me.Tabela_Kontrolery)
        Me.Ekran.Controls.Add(Me.ramka_export)
        Me.Ekran.Controls.Add(Me.ramka_parametry)
        Me.Ekran.Controls.Add(Me.Tasma)
        Me.Ekran.Controls.Add(Me.ramka_2430)
        Me.Ekran.Controls.Add(Me.Klawisz_Koniec)
        Me.Ekran.Location = New System.Drawing.Point(0, 0)
        Me.Ekran.Name = "Ekran"
        Me.Ekran.Size = New System.Drawing.Size(1022, 765)
        Me.Ekran.TabIndex = 348
        Me.Ekran.TabStop = False
        '
        'raport_export_linie
        '
        Me.raport_export_linie.Controls.Add(Me.ch_oddzielne_pliki)
        Me.raport_export_linie.Controls.Add(Me.ch_jeden_plik)
        Me.raport_export_linie.Location = New System.Drawing.Point(5, 50)
        Me.raport_export_linie.Name = "raport_export_linie"
        Me.raport_export_linie.Size = New System.Drawing.Size(480, 40)
        Me.raport_export_linie.TabIndex = 316
        Me.raport_export_linie.TabStop = False
        Me.raport_export_linie.Text = "linie"
        '
        'ch_jeden_plik
        '
        Me.ch_jeden_plik.AutoSize = True
        Me.ch_jeden_plik.Checked = True
        Me.ch_jeden_plik.Location = New System.Drawing.Point(79, 15)
        Me.ch_jeden_plik.Name = "ch_jeden_plik"
        Me.ch_jeden_plik.Size = New System.Drawing.Size(89, 17)
        Me.ch_jeden_plik.TabIndex = 314
        Me.ch_jeden_plik.Text = "jeden katalog"
        Me.ch_jeden_plik.UseVisualStyleBackColor = True
        '
        'ch_oddzielne_pliki
        '
        Me.ch_oddzielne_pliki.AutoSize = True
        Me.ch_oddzielne_pliki.Location = New System.Drawing.Point(258, 15)
        Me.ch_oddzielne_pliki.Name = "ch_oddzielne_pliki"
        Me.ch_oddzielne_pliki.Size = New System.Drawing.Size(175, 17)
        Me.ch_oddzielne_pliki.TabIndex = 315
        Me.ch_oddzielne_pliki.Text = "oddzielny katalog dla każdej linii"
        Me.ch_oddzielne_pliki.UseVisualStyleBackColor = True
        '
        'Konfiguracja
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1791, 902)
        Me.Controls.Add(Me.Ekran)
        Me.Controls.Add(Me.ramka_TEST)
        Me.Controls.Add(Me.Informacja)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Konfiguracja"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Fr_klawisze.ResumeLayout(False)
        Me.Fr_klawisze.PerformLayout()
        Me.Informacja.ResumeLayout(False)
        Me.Informacja.PerformLayout()
        Me.ramka_parametry.ResumeLayout(False)
        Me.ramka_parametry.PerformLayout()
        CType(Me.Tabela_Kontrolery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ramka_2430.ResumeLayout(False)
        Me.ramka_2430.PerformLayout()
        Me.ramka_przekazniki_2430.ResumeLayout(False)
        Me.ramka_przekazniki_2430.PerformLayout()
        Me.ramka_programowanie_2430.ResumeLayout(False)
        Me.ramka_programowanie_2430.PerformLayout()
        Me.ramka_export.ResumeLayout(False)
        Me.ramka_export.PerformLayout()
        Me.ramka_export_naglowek.ResumeLayout(False)
        Me.ramka_export_naglowek.PerformLayout()
        Me.ramka_export_numer.ResumeLayout(False)
        Me.ramka_export_numer.PerformLayout()
        Me.ramka_export_zakonczenie_wiersza.ResumeLayout(False)
        Me.ramka_export_zakonczenie_wiersza.PerformLayout()
        Me.ramka_export_zdarzenia.ResumeLayout(False)
        Me.ramka_export_zdarzenia.PerformLayout()
        Me.ramka_export_godzina.ResumeLayout(False)
        Me.ramka_export_godzina.PerformLayout()
        Me.ramka_export_data.ResumeLayout(False)
        Me.ramka_export_data.PerformLayout()
        Me.ramka_export_numer_karty.ResumeLayout(False)
        Me.ramka_export_numer_karty.PerformLayout()
        Me.ramka_TEST.ResumeLayout(False)
        Me.ramka_TEST.PerformLayout()
        Me.Ekran.ResumeLayout(False)
        Me.raport_export_linie.ResumeLayout(False)
        Me.raport_export_linie.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
