Imports System.IO

''' <summary>
''' The tests' working folder, laid out as the start script lays it out: the program runs from its
''' own folder, and the template is the file that Mono names "&lt;folder&gt;\Wz.mdb".
''' </summary>
Module Pomocnik
    Public ReadOnly Folder As String = Przygotuj()

    Private Function Przygotuj() As String
        Dim katalog As String = Path.Combine(Path.GetTempPath(), "dravafen-testy-" & Guid.NewGuid().ToString("N"), "praca")
        Directory.CreateDirectory(katalog)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Wz.mdb"), katalog & "\Wz.mdb")
        Environment.CurrentDirectory = katalog
        Return katalog
    End Function

    ''' <summary>Starts from an empty working folder holding a copy of the template as the database.</summary>
    Public Sub NowaBaza()
        Environment.CurrentDirectory = Folder
        For Each plik As String In Directory.GetFileSystemEntries(Folder)
            If Directory.Exists(plik) Then Directory.Delete(plik, True) Else File.Delete(plik)
        Next
        File.Copy(Folder & "\Wz.mdb", "C:\Zalvanix\zalvanix.mdb")
    End Sub

    ''' <summary>Pumps the window messages until the condition holds, or fails after the time given.</summary>
    Public Sub Czekaj(Warunek As Func(Of Boolean), Optional Sekundy As Integer = 20)
        Dim koniec As Date = Date.Now.AddSeconds(Sekundy)
        Do Until Warunek()
            If Date.Now > koniec Then Throw New TimeoutException("warunek nie został spełniony")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Opens the Start window as the program does and lets its set-up tick run.</summary>
    Public Function UruchomStart() As Start
        Dim okno As New Start()
        okno.Show()
        Czekaj(Function() Not okno.Timer_otwieranie_formy.Enabled AndAlso File.Exists("C:\Zalvanix\karty.txt"))
        Return okno
    End Function

    ''' <summary>Reads one table through the program's own data layer, a row a dictionary.</summary>
    Public Function Wiersze(Tabela As String) As List(Of Dictionary(Of String, String))
        Dim wynik As New List(Of Dictionary(Of String, String))
        Dim baza As New ADODB.Connection
        baza.Open(string_bazy)
        Dim rs As New ADODB.Recordset
        rs.Open(Tabela, baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rs.EOF
            Dim wiersz As New Dictionary(Of String, String)
            For Each nazwa As String In New String() {"Lp", "Num", "Nazwa", "Status", "Typ", "Port", "Adres", "Odczyt", "Par1", "Par2", "Par4", "Par5", "scieszka", "plik", "separator", "zdarzenie_wej", "NrKarty", "Data", "Godzina", "Zdarz"}
                Try
                    wiersz(nazwa) = rs.Fields(nazwa).Value.ToString()
                Catch ex As IndexOutOfRangeException
                End Try
            Next
            wynik.Add(wiersz)
            rs.MoveNext()
        End While
        rs.Close()
        baza.Close()
        Return wynik
    End Function

    ''' <summary>A click on a grid row, as the user gives it.</summary>
    Public Sub Kliknij(Tabela As DataGridView, Wiersz As Integer)
        Tabela.CurrentCell = Tabela.Rows(Wiersz).Cells(0)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tabela, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Writes a recorder's events file: card, date, time, event code, reader.</summary>
    Public Function PlikZdarzen(ParamArray Linie As String()) As String
        Dim plik As String = Path.GetTempFileName()
        File.WriteAllLines(plik, Linie)
        Return plik
    End Function

    ''' <summary>Adds a gate row through the program's own data layer.</summary>
    Public Sub DodajLinieBazy(Num As Integer, Nazwa As String, Typ As String, Adres As String, Optional Status As String = "", Optional Odczyt As String = Nothing)
        Dim baza As New ADODB.Connection
        baza.Open(string_bazy)
        Dim rs As New ADODB.Recordset
        rs.Open("gate", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Num").Value = Num
        rs.Fields("Nazwa").Value = Nazwa
        rs.Fields("Typ").Value = Typ
        rs.Fields("Adres").Value = Adres
        rs.Fields("Port").Value = "1007"
        rs.Fields("Status").Value = Status
        rs.Fields("Odczyt").Value = Odczyt
        rs.Update()
        baza.Close()
    End Sub

    ''' <summary>Sets one field of the export format, as Konfiguracja saves it.</summary>
    Public Sub UstawExport(Pole As String, Wartosc As String)
        Dim baza As New ADODB.Connection
        baza.Open(string_bazy)
        Dim rs As New ADODB.Recordset
        rs.Open("export", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields(Pole).Value = Wartosc
        rs.Update()
        baza.Close()
    End Sub

    ''' <summary>A socket at a recorder's address beside the program's own; left unread, it is a line that is down.</summary>
    Public Function GniazdoRejestratora(Adres As String) As Net.Sockets.UdpClient
        Dim gluchy As New Net.Sockets.UdpClient()
        gluchy.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
        gluchy.Client.Bind(New Net.IPEndPoint(Net.IPAddress.Parse(Adres), 1007))
        Return gluchy
    End Function

    ''' <summary>Answers on that socket with a recorder's replies, the CRC damaged on those whose request the rule picks.</summary>
    Public Sub OdpowiadajPrzez(Gniazdo As Net.Sockets.UdpClient, Rejestrator As Recorder.Rejestrator, Zepsuj As Func(Of Byte(), Boolean))
        Dim watek As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim nadawca As Net.IPEndPoint = Nothing
                        Dim zapytanie As Byte() = Gniazdo.Receive(nadawca)
                        Dim ramka As Byte() = Rejestrator.Odpowiedz(zapytanie)
                        If Zepsuj(zapytanie) Then ramka(24) = ramka(24) Xor CByte(1)
                        Threading.Thread.Sleep(50)
                        Gniazdo.Send(ramka, 25, nadawca)
                    Loop
                Catch ex As Exception
                End Try
            End Sub)
        watek.IsBackground = True
        watek.Start()
    End Sub
End Module
