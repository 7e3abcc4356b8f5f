Partial Class Zdarzenia
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Zdarzenia))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Ekran = New System.Windows.Forms.GroupBox
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox
        Me.Ramka_analiza = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Rekord_analizowany = New System.Windows.Forms.TextBox
        Me.Ile_do_analizy = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Klawisz_Czytaj = New System.Windows.Forms.Button
        Me.Klawisz_Sprawdz = New System.Windows.Forms.Button
        Me.Klawisz_Ustaw_czas = New System.Windows.Forms.Button
        Me.DoOdczytania = New System.Windows.Forms.TextBox
        Me.Odczytanych = New System.Windows.Forms.TextBox
        Me.txtRekord = New System.Windows.Forms.TextBox
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.Tabela_Kontrolery = New System.Windows.Forms.DataGridView
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Odczyt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Zdarzen = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Zajeta = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Timer_czas_do_odczytu = New System.Windows.Forms.Timer(Me.components)
        Me.ramka_TEST = New System.Windows.Forms.GroupBox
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
        Me.Label4 = New System.Windows.Forms.Label
        Me.test_kolejnosc_karta = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.test_rejestrator = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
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
        Me.Label15 = New System.Windows.Forms.Label
        Me.test_plik = New System.Windows.Forms.TextBox
        Me.Ekran.SuspendLayout()
        Me.Fr_klawisze.SuspendLayout()
        Me.Ramka_analiza.SuspendLayout()
        CType(Me.Tabela_Kontrolery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ramka_TEST.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Ekran
        '
        Me.Ekran.Controls.Add(Me.Fr_klawisze)
        Me.Ekran.Controls.Add(Me.Tabela_Kontrolery)
        Me.Ekran.Location = New System.Drawing.Point(0, 0)
        Me.Ekran.Name = "Ekran"
        Me.Ekran.Size = New System.Drawing.Size(1022, 765)
        Me.Ekran.TabIndex = 165
        Me.Ekran.TabStop = False
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.Ramka_analiza)
        Me.Fr_klawisze.Controls.Add(Me.Label3)
        Me.Fr_klawisze.Controls.Add(Me.Label2)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Czytaj)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Sprawdz)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Ustaw_czas)
        Me.Fr_klawisze.Controls.Add(Me.DoOdczytania)
        Me.Fr_klawisze.Controls.Add(Me.Odczytanych)
        Me.Fr_klawisze.Controls.Add(Me.txtRekord)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Koniec)
        Me.Fr_klawisze.Controls.Add(Me.Tasma)
        Me.Fr_klawisze.Location = New System.Drawing.Point(5, 10)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Size = New System.Drawing.Size(832, 103)
        Me.Fr_klawisze.TabIndex = 162
        Me.Fr_klawisze.TabStop = False
        '
        'Ramka_analiza
        '
        Me.Ramka_analiza.Controls.Add(Me.Label1)
        Me.Ramka_analiza.Controls.Add(Me.Rekord_analizowany)
        Me.Ramka_analiza.Controls.Add(Me.Ile_do_analizy)
        Me.Ramka_analiza.Controls.Add(Me.Label6)
        Me.Ramka_analiza.Location = New System.Drawing.Point(319, 69)
        Me.Ramka_analiza.Name = "Ramka_analiza"
        Me.Ramka_analiza.Size = New System.Drawing.Size(508, 31)
        Me.Ramka_analiza.TabIndex = 167
        Me.Ramka_analiza.TabStop = False
        Me.Ramka_analiza.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(257, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "Analizowany rekord:"
        '
        'Rekord_analizowany
        '
        Me.Rekord_analizowany.Enabled = False
        Me.Rekord_analizowany.Location = New System.Drawing.Point(378, 8)
        Me.Rekord_analizowany.Name = "Rekord_analizowany"
        Me.Rekord_analizowany.ReadOnly = True
        Me.Rekord_analizowany.Size = New System.Drawing.Size(122, 20)
        Me.Rekord_analizowany.TabIndex = 98
        Me.Rekord_analizowany.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ile_do_analizy
        '
        Me.Ile_do_analizy.Enabled = False
        Me.Ile_do_analizy.Location = New System.Drawing.Point(149, 8)
        Me.Ile_do_analizy.Name = "Ile_do_analizy"
        Me.Ile_do_analizy.ReadOnly = True
        Me.Ile_do_analizy.Size = New System.Drawing.Size(93, 20)
        Me.Ile_do_analizy.TabIndex = 97
        Me.Ile_do_analizy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "Ilość rekordów do analizy:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(103, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 178
        Me.Label3.Text = "Odczytanych zdarzeń"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(118, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 177
        Me.Label2.Text = "Ilość zdarzeń"
        '
        'Klawisz_Czytaj
        '
        Me.Klawisz_Czytaj.Location = New System.Drawing.Point(441, 15)
        Me.Klawisz_Czytaj.Name = "Klawisz_Czytaj"
        Me.Klawisz_Czytaj.Size = New System.Drawing.Size(120, 35)
        Me.Klawisz_Czytaj.TabIndex = 86
        Me.Klawisz_Czytaj.Text = "Czytaj wszystkie"
        Me.Klawisz_Czytaj.UseVisualStyleBackColor = True
        '
        'Klawisz_Sprawdz
        '
        Me.Klawisz_Sprawdz.Location = New System.Drawing.Point(318, 15)
        Me.Klawisz_Sprawdz.Name = "Klawisz_Sprawdz"
        Me.Klawisz_Sprawdz.Size = New System.Drawing.Size(120, 35)
        Me.Klawisz_Sprawdz.TabIndex = 176
        Me.Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Me.Klawisz_Sprawdz.UseVisualStyleBackColor = True
        '
        'Klawisz_Ustaw_czas
        '
        Me.Klawisz_Ustaw_czas.Location = New System.Drawing.Point(564, 15)
        Me.Klawisz_Ustaw_czas.Name = "Klawisz_Ustaw_czas"
        Me.Klawisz_Ustaw_czas.Size = New System.Drawing.Size(130, 35)
        Me.Klawisz_Ustaw_czas.TabIndex = 175
        Me.Klawisz_Ustaw_czas.Text = "Ustaw czas - wszystkie"
        Me.Klawisz_Ustaw_czas.UseVisualStyleBackColor = True
        '
        'DoOdczytania
        '
        Me.DoOdczytania.Location = New System.Drawing.Point(7, 62)
        Me.DoOdczytania.Name = "DoOdczytania"
        Me.DoOdczytania.ReadOnly = True
        Me.DoOdczytania.Size = New System.Drawing.Size(62, 20)
        Me.DoOdczytania.TabIndex = 174
        Me.DoOdczytania.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Odczytanych
        '
        Me.Odczytanych.Location = New System.Drawing.Point(7, 38)
        Me.Odczytanych.MaxLength = 5
        Me.Odczytanych.Name = "Odczytanych"
        Me.Odczytanych.ReadOnly = True
        Me.Odczytanych.Size = New System.Drawing.Size(62, 20)
        Me.Odczytanych.TabIndex = 173
        Me.Odczytanych.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRekord
        '
        Me.txtRekord.Location = New System.Drawing.Point(7, 14)
        Me.txtRekord.Name = "txtRekord"
        Me.txtRekord.ReadOnly = True
        Me.txtRekord.Size = New System.Drawing.Size(305, 20)
        Me.txtRekord.TabIndex = 172
        Me.txtRekord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(697, 15)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(130, 35)
        Me.Klawisz_Koniec.TabIndex = 170
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(319, 54)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(508, 14)
        Me.Tasma.TabIndex = 75
        '
        'Tabela_Kontrolery
        '
        Me.Tabela_Kontrolery.AllowUserToAddRows = False
        Me.Tabela_Kontrolery.AllowUserToDeleteRows = False
        Me.Tabela_Kontrolery.AllowUserToResizeColumns = False
        Me.Tabela_Kontrolery.AllowUserToResizeRows = False
        Me.Tabela_Kontrolery.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_Kontrolery.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_Kontrolery.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Tabela_Kontrolery.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_Kontrolery.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Linia, Me.Nazwa, Me.Odczyt, Me.Status, Me.Data, Me.Godzina, Me.Zdarzen, Me.Zajeta})
        Me.Tabela_Kontrolery.Location = New System.Drawing.Point(5, 119)
        Me.Tabela_Kontrolery.MultiSelect = False
        Me.Tabela_Kontrolery.Name = "Tabela_Kontrolery"
        Me.Tabela_Kontrolery.ReadOnly = True
        Me.Tabela_Kontrolery.RowHeadersVisible = False
        Me.Tabela_Kontrolery.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_Kontrolery.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.Tabela_Kontrolery.RowTemplate.Height = 18
        Me.Tabela_Kontrolery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tabela_Kontrolery.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_Kontrolery.ShowCellToolTips = False
        Me.Tabela_Kontrolery.Size = New System.Drawing.Size(832, 603)
        Me.Tabela_Kontrolery.TabIndex = 163
        '
        'Linia
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle3
        Me.Linia.HeaderText = "Linia"
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 50
        '
        'Nazwa
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle4
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwa.Width = 250
        '
        'Odczyt
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Odczyt.DefaultCellStyle = DataGridViewCellStyle5
        Me.Odczyt.HeaderText = "Odczyt"
        Me.Odczyt.Name = "Odczyt"
        Me.Odczyt.ReadOnly = True
        Me.Odczyt.Width = 150
        '
        'Status
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Status.DefaultCellStyle = DataGridViewCellStyle6
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status.Width = 50
        '
        'Data
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle7
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 80
        '
        'Godzina
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle8
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 70
        '
        'Zdarzen
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Zdarzen.DefaultCellStyle = DataGridViewCellStyle9
        Me.Zdarzen.HeaderText = "Zdarzeń"
        Me.Zdarzen.Name = "Zdarzen"
        Me.Zdarzen.ReadOnly = True
        Me.Zdarzen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zdarzen.Width = 80
        '
        'Zajeta
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Zajeta.DefaultCellStyle = DataGridViewCellStyle10
        Me.Zajeta.HeaderText = "Zajętość"
        Me.Zajeta.Name = "Zajeta"
        Me.Zajeta.ReadOnly = True
        Me.Zajeta.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zajeta.Width = 110
        '
        'Timer_czas_do_odczytu
        '
        Me.Timer_czas_do_odczytu.Interval = 1000
        '
        'ramka_TEST
        '
        Me.ramka_TEST.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ramka_TEST.Controls.Add(Me.Label15)
        Me.ramka_TEST.Controls.Add(Me.test_plik)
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
        Me.ramka_TEST.Controls.Add(Me.Label4)
        Me.ramka_TEST.Controls.Add(Me.test_kolejnosc_karta)
        Me.ramka_TEST.Controls.Add(Me.Label13)
        Me.ramka_TEST.Controls.Add(Me.test_rejestrator)
        Me.ramka_TEST.Controls.Add(Me.Label14)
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
        Me.ramka_TEST.Location = New System.Drawing.Point(1038, 10)
        Me.ramka_TEST.Name = "ramka_TEST"
        Me.ramka_TEST.Size = New System.Drawing.Size(250, 486)
        Me.ramka_TEST.TabIndex = 348
        Me.ramka_TEST.TabStop = False
        Me.ramka_TEST.Text = "TEST"
        Me.ramka_TEST.Visible = False
        '
        'test_zakonczenie
        '
        Me.test_zakonczenie.Location = New System.Drawing.Point(148, 414)
        Me.test_zakonczenie.Name = "test_zakonczenie"
        Me.test_zakonczenie.Size = New System.Drawing.Size(75, 20)
        Me.test_zakonczenie.TabIndex = 383
        Me.test_zakonczenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(13, 416)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(90, 13)
        Me.Label20.TabIndex = 382
        Me.Label20.Text = "test_zakonczenie"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 396)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 381
        Me.Label12.Text = "test_wyj_sluzbowe"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 373)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 380
        Me.Label11.Text = "test_wej_sluzbowe"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 354)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 13)
        Me.Label10.TabIndex = 379
        Me.Label10.Text = "test_wyjscie"
        '
        'test_wyj_sluzbowe
        '
        Me.test_wyj_sluzbowe.Location = New System.Drawing.Point(148, 393)
        Me.test_wyj_sluzbowe.Name = "test_wyj_sluzbowe"
        Me.test_wyj_sluzbowe.Size = New System.Drawing.Size(75, 20)
        Me.test_wyj_sluzbowe.TabIndex = 378
        Me.test_wyj_sluzbowe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_wej_sluzbowe
        '
        Me.test_wej_sluzbowe.Location = New System.Drawing.Point(148, 372)
        Me.test_wej_sluzbowe.Name = "test_wej_sluzbowe"
        Me.test_wej_sluzbowe.Size = New System.Drawing.Size(75, 20)
        Me.test_wej_sluzbowe.TabIndex = 377
        Me.test_wej_sluzbowe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 333)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 376
        Me.Label9.Text = "test_wejscie"
        '
        'test_wyjscie
        '
        Me.test_wyjscie.Location = New System.Drawing.Point(148, 351)
        Me.test_wyjscie.Name = "test_wyjscie"
        Me.test_wyjscie.Size = New System.Drawing.Size(75, 20)
        Me.test_wyjscie.TabIndex = 375
        Me.test_wyjscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_wejscie
        '
        Me.test_wejscie.Location = New System.Drawing.Point(148, 330)
        Me.test_wejscie.Name = "test_wejscie"
        Me.test_wejscie.Size = New System.Drawing.Size(75, 20)
        Me.test_wejscie.TabIndex = 374
        Me.test_wejscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_zdarzenie
        '
        Me.test_kolejnosc_zdarzenie.Location = New System.Drawing.Point(194, 309)
        Me.test_kolejnosc_zdarzenie.Name = "test_kolejnosc_zdarzenie"
        Me.test_kolejnosc_zdarzenie.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_zdarzenie.TabIndex = 373
        Me.test_kolejnosc_zdarzenie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 291)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 372
        Me.Label8.Text = "test_czas"
        '
        'test_kolejnosc_czas
        '
        Me.test_kolejnosc_czas.Location = New System.Drawing.Point(194, 267)
        Me.test_kolejnosc_czas.Name = "test_kolejnosc_czas"
        Me.test_kolejnosc_czas.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_czas.TabIndex = 371
        Me.test_kolejnosc_czas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 249)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 370
        Me.Label7.Text = "test_data"
        '
        'test_data
        '
        Me.test_data.Location = New System.Drawing.Point(148, 246)
        Me.test_data.Name = "test_data"
        Me.test_data.Size = New System.Drawing.Size(75, 20)
        Me.test_data.TabIndex = 369
        Me.test_data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 207)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 368
        Me.Label4.Text = "test_karta"
        '
        'test_kolejnosc_karta
        '
        Me.test_kolejnosc_karta.Location = New System.Drawing.Point(194, 183)
        Me.test_kolejnosc_karta.Name = "test_kolejnosc_karta"
        Me.test_kolejnosc_karta.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_karta.TabIndex = 367
        Me.test_kolejnosc_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 165)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 366
        Me.Label13.Text = "test_rejestrator"
        '
        'test_rejestrator
        '
        Me.test_rejestrator.Location = New System.Drawing.Point(148, 162)
        Me.test_rejestrator.Name = "test_rejestrator"
        Me.test_rejestrator.Size = New System.Drawing.Size(75, 20)
        Me.test_rejestrator.TabIndex = 365
        Me.test_rejestrator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 123)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 13)
        Me.Label14.TabIndex = 364
        Me.Label14.Text = "test_naglowek"
        '
        'test_naglowek
        '
        Me.test_naglowek.Location = New System.Drawing.Point(148, 120)
        Me.test_naglowek.Name = "test_naglowek"
        Me.test_naglowek.Size = New System.Drawing.Size(75, 20)
        Me.test_naglowek.TabIndex = 363
        Me.test_naglowek.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 312)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(126, 13)
        Me.Label21.TabIndex = 358
        Me.Label21.Text = "test_kolejnosc_zdarzenie"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 269)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(103, 13)
        Me.Label24.TabIndex = 355
        Me.Label24.Text = "test_kolejnosc_czas"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 228)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(102, 13)
        Me.Label25.TabIndex = 354
        Me.Label25.Text = "test_kolejnosc_data"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(10, 186)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(105, 13)
        Me.Label26.TabIndex = 353
        Me.Label26.Text = "test_kolejnosc_karta"
        '
        'test_czas
        '
        Me.test_czas.Location = New System.Drawing.Point(148, 288)
        Me.test_czas.Name = "test_czas"
        Me.test_czas.Size = New System.Drawing.Size(75, 20)
        Me.test_czas.TabIndex = 351
        Me.test_czas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_data
        '
        Me.test_kolejnosc_data.Location = New System.Drawing.Point(194, 225)
        Me.test_kolejnosc_data.Name = "test_kolejnosc_data"
        Me.test_kolejnosc_data.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_data.TabIndex = 350
        Me.test_kolejnosc_data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 144)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(127, 13)
        Me.Label27.TabIndex = 349
        Me.Label27.Text = "test_kolejnosc_rejestrator"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 102)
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
        Me.Label30.Location = New System.Drawing.Point(10, 81)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 13)
        Me.Label30.TabIndex = 346
        Me.Label30.Text = "test_czy_separator"
        '
        'test_karta
        '
        Me.test_karta.Location = New System.Drawing.Point(148, 204)
        Me.test_karta.Name = "test_karta"
        Me.test_karta.Size = New System.Drawing.Size(75, 20)
        Me.test_karta.TabIndex = 345
        Me.test_karta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_kolejnosc_rejestrator
        '
        Me.test_kolejnosc_rejestrator.Location = New System.Drawing.Point(194, 141)
        Me.test_kolejnosc_rejestrator.Name = "test_kolejnosc_rejestrator"
        Me.test_kolejnosc_rejestrator.Size = New System.Drawing.Size(29, 20)
        Me.test_kolejnosc_rejestrator.TabIndex = 344
        Me.test_kolejnosc_rejestrator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_czy_separator
        '
        Me.test_czy_separator.Location = New System.Drawing.Point(148, 78)
        Me.test_czy_separator.Name = "test_czy_separator"
        Me.test_czy_separator.Size = New System.Drawing.Size(75, 20)
        Me.test_czy_separator.TabIndex = 343
        Me.test_czy_separator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'test_separator
        '
        Me.test_separator.Location = New System.Drawing.Point(148, 99)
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
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 13)
        Me.Label15.TabIndex = 387
        Me.Label15.Text = "test_plik"
        '
        'test_plik
        '
        Me.test_plik.Location = New System.Drawing.Point(148, 57)
        Me.test_plik.Name = "test_plik"
        Me.test_plik.Size = New System.Drawing.Size(75, 20)
        Me.test_plik.TabIndex = 386
        Me.test_plik.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Zdarzenia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1379, 785)
        Me.Controls.Add(Me.ramka_TEST)
        Me.Controls.Add(Me.Ekran)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Zdarzenia"
        Me.Text = "Zdarzenia"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Ekran.ResumeLayout(False)
        Me.Fr_klawisze.ResumeLayout(False)
        Me.Fr_klawisze.PerformLayout()
        Me.Ramka_analiza.ResumeLayout(False)
        Me.Ramka_analiza.PerformLayout()
        CType(Me.Tabela_Kontrolery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ramka_TEST.ResumeLayout(False)
        Me.ramka_TEST.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
