' Stand-in for the ADODB library (ADO over Jet), which needs COM and can't be had on this machine.
' It holds only the members that DRAVAFEN calls and hands the work on to SQLite through
' Mono.Data.Sqlite: the connection string's Data Source names the SQLite file, Jet's other keys
' are ignored. The SQL that the program gives runs as it is; the SQL built here takes its values
' as parameters.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Enum CursorTypeEnum
    adOpenForwardOnly = 0
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockOptimistic = 3
End Enum

Public Class Connection
    Friend Baza As SqliteConnection

    ''' <summary>1 when open (adStateOpen), 0 when closed or when Open failed.</summary>
    Public ReadOnly Property State As Integer
        Get
            Return If(Baza IsNot Nothing AndAlso Baza.State = ConnectionState.Open, 1, 0)
        End Get
    End Property

    ''' <summary>Opens the file named by Data Source; a missing file fails, as in Jet.</summary>
    Public Sub Open(ConnectionString As String)
        Dim plik As String = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        Baza = New SqliteConnection("Data Source=" & plik & ";FailIfMissing=True")
        Baza.Open()
    End Sub

    Public Sub Execute(CommandText As String)
        Using polecenie As New SqliteCommand(CommandText, Baza)
            polecenie.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        If Baza IsNot Nothing Then Baza.Close()
    End Sub
End Class

Public Class ConnectionClass
    Inherits Connection
End Class

''' <summary>
''' A static recordset: Open reads every row of a table or of a SELECT. Update and Delete find
''' the row again by its values as read, as ADO does for a table without a key.
''' </summary>
Public Class Recordset
    Public ActiveConnection As Object
    Private _State As Integer
    Private Baza As SqliteConnection
    Private Tabela As String
    Friend Nazwy As New List(Of String)
    Friend Wiersze As New List(Of Object())
    Friend Biezacy As Integer
    Private Oryginal As Object()
    Private Nowy As Boolean

    Public ReadOnly Property State As Integer
        Get
            Return _State
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Otwarty()
            Return Wiersze.Count
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Otwarty()
            Return Biezacy >= Wiersze.Count
        End Get
    End Property

    ''' <summary>RecordCount and EOF are refused while the recordset is closed, as in ADO.</summary>
    Private Sub Otwarty()
        If _State = 0 Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
    End Sub

    Public ReadOnly Property Fields As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    ''' <summary>Source is a table name or a SELECT. A missing table fails and State stays 0.</summary>
    Public Sub Open(Source As String, ActiveConnection As Connection, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional LockType As LockTypeEnum = LockTypeEnum.adLockOptimistic)
        Baza = ActiveConnection.Baza
        Dim zapytanie As String = Source
        If Regex.IsMatch(Source, "^\s*SELECT\b", RegexOptions.IgnoreCase) Then
            Tabela = Regex.Match(Source, "\bFROM\s+\[?(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
        Else
            Tabela = Source.Trim()
            zapytanie = "SELECT * FROM [" & Tabela & "]"
        End If
        Nazwy.Clear()
        Wiersze.Clear()
        Using polecenie As New SqliteCommand(zapytanie, Baza), czytnik As SqliteDataReader = polecenie.ExecuteReader()
            For i As Integer = 0 To czytnik.FieldCount - 1
                Nazwy.Add(czytnik.GetName(i))
            Next
            While czytnik.Read()
                Dim wiersz(czytnik.FieldCount - 1) As Object
                czytnik.GetValues(wiersz)
                Wiersze.Add(wiersz)
            End While
        End Using
        Biezacy = 0
        Nowy = False
        Oryginal = Nothing
        _State = 1
    End Sub

    Public Sub MoveNext()
        Biezacy += 1
    End Sub

    Public Sub MoveLast()
        Biezacy = Wiersze.Count - 1
    End Sub

    Public Sub AddNew()
        Dim wiersz(Nazwy.Count - 1) As Object
        For i As Integer = 0 To wiersz.Length - 1
            wiersz(i) = DBNull.Value
        Next
        Wiersze.Add(wiersz)
        Biezacy = Wiersze.Count - 1
        Nowy = True
    End Sub

    Friend Sub Ustaw(Kolumna As Integer, Wartosc As Object)
        If Not Nowy AndAlso Oryginal Is Nothing Then Oryginal = CType(Wiersze(Biezacy).Clone(), Object())
        Wiersze(Biezacy)(Kolumna) = Wartosc
    End Sub

    ''' <summary>Writes the new row, or the current row when a field of it was set.</summary>
    Public Sub Update()
        Dim wiersz As Object() = Wiersze(Biezacy)
        Using polecenie As New SqliteCommand("", Baza)
            If Nowy Then
                Dim tozsamosc As String = KolumnaTozsamosci()
                Dim nr As Integer = Nazwy.IndexOf(tozsamosc)
                If nr >= 0 AndAlso wiersz(nr) Is DBNull.Value Then
                    Using najwyzszy As New SqliteCommand("SELECT IFNULL(MAX([" & tozsamosc & "]), 0) + 1 FROM [" & Tabela & "]", Baza)
                        wiersz(nr) = najwyzszy.ExecuteScalar()
                    End Using
                End If
                Dim kolumny As New List(Of String)
                Dim wartosci As New List(Of String)
                For i As Integer = 0 To Nazwy.Count - 1
                    If wiersz(i) IsNot DBNull.Value Then
                        kolumny.Add("[" & Nazwy(i) & "]")
                        wartosci.Add("@w" & i)
                        polecenie.Parameters.AddWithValue("@w" & i, wiersz(i))
                    End If
                Next
                polecenie.CommandText = "INSERT INTO [" & Tabela & "] (" & String.Join(",", kolumny) & ") VALUES (" & String.Join(",", wartosci) & ")"
            ElseIf Oryginal IsNot Nothing Then
                Dim zmiany As New List(Of String)
                For i As Integer = 0 To Nazwy.Count - 1
                    zmiany.Add("[" & Nazwy(i) & "] = @w" & i)
                    polecenie.Parameters.AddWithValue("@w" & i, wiersz(i))
                Next
                polecenie.CommandText = "UPDATE [" & Tabela & "] SET " & String.Join(",", zmiany) & WarunekWiersza(polecenie, Oryginal)
            Else
                Return
            End If
            polecenie.ExecuteNonQuery()
        End Using
        Nowy = False
        Oryginal = Nothing
    End Sub

    ''' <summary>Deletes the current row.</summary>
    Public Sub Delete()
        Using polecenie As New SqliteCommand("", Baza)
            polecenie.CommandText = "DELETE FROM [" & Tabela & "]" & WarunekWiersza(polecenie, If(Oryginal, Wiersze(Biezacy)))
            polecenie.ExecuteNonQuery()
        End Using
        Wiersze.RemoveAt(Biezacy)
        Oryginal = Nothing
    End Sub

    Public Sub Close()
        _State = 0
        Wiersze.Clear()
        Biezacy = 0
    End Sub

    ''' <summary>The WHERE that picks one table row holding the values as read.</summary>
    Private Function WarunekWiersza(Polecenie As SqliteCommand, Wartosci As Object()) As String
        Dim warunki As New List(Of String)
        For i As Integer = 0 To Nazwy.Count - 1
            warunki.Add("[" & Nazwy(i) & "] IS @o" & i)
            Polecenie.Parameters.AddWithValue("@o" & i, Wartosci(i))
        Next
        Return " WHERE rowid = (SELECT rowid FROM [" & Tabela & "] WHERE " & String.Join(" AND ", warunki) & " LIMIT 1)"
    End Function

    ''' <summary>The column declared IDENTITY, which Jet numbers for each new row.</summary>
    Private Function KolumnaTozsamosci() As String
        Using polecenie As New SqliteCommand("PRAGMA table_info([" & Tabela & "])", Baza), czytnik As SqliteDataReader = polecenie.ExecuteReader()
            While czytnik.Read()
                If czytnik("type").ToString().ToUpperInvariant().Contains("IDENTITY") Then Return czytnik("name").ToString()
            End While
        End Using
        Return Nothing
    End Function
End Class

Public Class Fields
    Private ReadOnly Zbior As Recordset

    Friend Sub New(Zbior As Recordset)
        Me.Zbior = Zbior
    End Sub

    ''' <summary>A missing column raises an error, as in ADO.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Dim nr As Integer = Zbior.Nazwy.FindIndex(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase))
            If nr < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection: " & CStr(Index))
            Return New Field(Zbior, nr)
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly Zbior As Recordset
    Private ReadOnly Nr As Integer

    Friend Sub New(Zbior As Recordset, Nr As Integer)
        Me.Zbior = Zbior
        Me.Nr = Nr
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Zbior.Nazwy(Nr)
        End Get
    End Property

    ''' <summary>Reading or writing past the last row raises an error, as in ADO at EOF.</summary>
    Public Property Value As Object
        Get
            Return Zbior.Wiersze(Zbior.Biezacy)(Nr)
        End Get
        Set(value As Object)
            Zbior.Ustaw(Nr, If(value, DBNull.Value))
        End Set
    End Property
End Class
