<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Start
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Start))
        Me.Timer_otwieranie_formy = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_czas_do_odczytu = New System.Windows.Forms.Timer(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Ekran = New System.Windows.Forms.GroupBox()
        Me.NapisRodzaj = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Klawisz_Zatrzymaj = New System.Windows.Forms.Button()
        Me.txtAutomatyczne = New System.Windows.Forms.Label()
        Me.tasma_odczyt_danych = New System.Windows.Forms.ProgressBar()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Pionowa1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Pionowa = New System.Windows.Forms.Button()
        Me.Klawisz_Konfiguracja = New System.Windows.Forms.Button()
        Me.Klawisz_Koniec = New System.Windows.Forms.Button()
        Me.Klawisz_Zdarzenia = New System.Windows.Forms.Button()
        Me.NapisWersja = New System.Windows.Forms.Label()
        Me.NiebieskaPlansza = New System.Windows.Forms.Label()
        Me.Ekran.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer_otwieranie_formy
        '
        '
        'Timer_czas_do_odczytu
        '
        Me.Timer_czas_do_odczytu.Interval = 1000
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(1014, 1212)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(190, 25)
        Me.Label8.TabIndex = 174
        Me.Label8.Text = "wersja:"
        '
        'Ekran
        '
        Me.Ekran.Controls.Add(Me.NapisRodzaj)
        Me.Ekran.Controls.Add(Me.GroupBox1)
        Me.Ekran.Controls.Add(Me.NapisWersja)
        Me.Ekran.Controls.Add(Me.NiebieskaPlansza)
        Me.Ekran.Location = New System.Drawing.Point(0, 0)
        Me.Ekran.Name = "Ekran"
        Me.Ekran.Size = New System.Drawing.Size(1022, 765)
        Me.Ekran.TabIndex = 184
        Me.Ekran.TabStop = False
        '
        'NapisRodzaj
        '
        Me.NapisRodzaj.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisRodzaj.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisRodzaj.Font = New System.Drawing.Font("Verdana", 48.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisRodzaj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisRodzaj.Location = New System.Drawing.Point(692, 518)
        Me.NapisRodzaj.Name = "NapisRodzaj"
        Me.NapisRodzaj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisRodzaj.Size = New System.Drawing.Size(315, 90)
        Me.NapisRodzaj.TabIndex = 185
        Me.NapisRodzaj.Text = "DRAVAFEN"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Klawisz_Zatrzymaj)
        Me.GroupBox1.Controls.Add(Me.txtAutomatyczne)
        Me.GroupBox1.Controls.Add(Me.tasma_odczyt_danych)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Pionowa1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Pionowa)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Konfiguracja)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Koniec)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Zdarzenia)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1016, 60)
        Me.GroupBox1.TabIndex = 184
        Me.GroupBox1.TabStop = False
        '
        'Klawisz_Zatrzymaj
        '
        Me.Klawisz_Zatrzymaj.Location = New System.Drawing.Point(214, 28)
        Me.Klawisz_Zatrzymaj.Name = "Klawisz_Zatrzymaj"
        Me.Klawisz_Zatrzymaj.Size = New System.Drawing.Size(150, 26)
        Me.Klawisz_Zatrzymaj.TabIndex = 184
        Me.Klawisz_Zatrzymaj.Text = "Zatrzymaj"
        Me.Klawisz_Zatrzymaj.UseVisualStyleBackColor = True
        '
        'txtAutomatyczne
        '
        Me.txtAutomatyczne.AutoSize = True
        Me.txtAutomatyczne.Location = New System.Drawing.Point(378, 36)
        Me.txtAutomatyczne.Name = "txtAutomatyczne"
        Me.txtAutomatyczne.Size = New System.Drawing.Size(161, 13)
        Me.txtAutomatyczne.TabIndex = 183
        Me.txtAutomatyczne.Text = "zdarzenia zostaną odczytane za:"
        '
        'tasma_odczyt_danych
        '
        Me.tasma_odczyt_danych.BackColor = System.Drawing.Color.Lime
        Me.tasma_odczyt_danych.Location = New System.Drawing.Point(215, 13)
        Me.tasma_odczyt_danych.Name = "tasma_odczyt_danych"
        Me.tasma_odczyt_danych.Size = New System.Drawing.Size(380, 12)
        Me.tasma_odczyt_danych.TabIndex = 182
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(905, 423)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 96)
        Me.Button2.TabIndex = 154
        Me.Button2.Text = "1022 ;710"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(-117, 478)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(1024, 41)
        Me.Button3.TabIndex = 153
        Me.Button3.Text = "0; 765"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1085, 699)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 151
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(63, 754)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 150
        Me.Button1.Text = "0; 765"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1085, -11)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 149
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        '
        'Klawisz_Konfiguracja
        '
        Me.Klawisz_Konfiguracja.Location = New System.Drawing.Point(603, 12)
        Me.Klawisz_Konfiguracja.Name = "Klawisz_Konfiguracja"
        Me.Klawisz_Konfiguracja.Size = New System.Drawing.Size(200, 40)
        Me.Klawisz_Konfiguracja.TabIndex = 11
        Me.Klawisz_Konfiguracja.Text = "Konfiguracja"
        Me.Klawisz_Konfiguracja.UseVisualStyleBackColor = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(808, 12)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(200, 40)
        Me.Klawisz_Koniec.TabIndex = 10
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Klawisz_Zdarzenia
        '
        Me.Klawisz_Zdarzenia.Location = New System.Drawing.Point(7, 12)
        Me.Klawisz_Zdarzenia.Name = "Klawisz_Zdarzenia"
        Me.Klawisz_Zdarzenia.Size = New System.Drawing.Size(200, 40)
        Me.Klawisz_Zdarzenia.TabIndex = 8
        Me.Klawisz_Zdarzenia.Text = "Zdarzenia"
        Me.Klawisz_Zdarzenia.UseVisualStyleBackColor = True
        '
        'NapisWersja
        '
        Me.NapisWersja.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisWersja.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisWersja.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisWersja.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisWersja.Location = New System.Drawing.Point(643, 670)
        Me.NapisWersja.Name = "NapisWersja"
        Me.NapisWersja.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisWersja.Size = New System.Drawing.Size(190, 25)
        Me.NapisWersja.TabIndex = 183
        Me.NapisWersja.Text = "wersja:"
        '
        'NiebieskaPlansza
        '
        Me.NiebieskaPlansza.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NiebieskaPlansza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NiebieskaPlansza.Cursor = System.Windows.Forms.Cursors.Default
        Me.NiebieskaPlansza.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NiebieskaPlansza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NiebieskaPlansza.Location = New System.Drawing.Point(10, 82)
        Me.NiebieskaPlansza.Name = "NiebieskaPlansza"
        Me.NiebieskaPlansza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NiebieskaPlansza.Size = New System.Drawing.Size(1002, 632)
        Me.NiebieskaPlansza.TabIndex = 184
        '
        'Start
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1392, 781)
        Me.Controls.Add(Me.Ekran)
        Me.Controls.Add(Me.Label8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Start"
        Me.Text = "DRAVAFEN"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Ekran.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer_otwieranie_formy As System.Windows.Forms.Timer
    Friend WithEvents Timer_czas_do_odczytu As System.Windows.Forms.Timer
    Public WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Ekran As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Klawisz_Zatrzymaj As System.Windows.Forms.Button
    Friend WithEvents txtAutomatyczne As System.Windows.Forms.Label
    Friend WithEvents tasma_odczyt_danych As System.Windows.Forms.ProgressBar
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Pionowa1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Pionowa As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Konfiguracja As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Zdarzenia As System.Windows.Forms.Button
    Public WithEvents NapisRodzaj As System.Windows.Forms.Label
    Public WithEvents NapisWersja As System.Windows.Forms.Label
    Public WithEvents NiebieskaPlansza As System.Windows.Forms.Label
End Class
