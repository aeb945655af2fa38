' Stand-in for the ADODB COM library, which can't be had here. A small working replacement with
' only the members Hotel_M calls: it keeps the data in an SQLite file (Mono.Data.Sqlite) named by
' the Jet connection string's Data Source, and reads each "SELECT * FROM <table> ..." into a static
' cursor whose AddNew, Update and Delete write back through the table's Lp key.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Class Connection
        Friend Baza As SqliteConnection

        Public ReadOnly Property State As Integer
            Get
                Return If(Baza Is Nothing, 0, 1)
            End Get
        End Property

        Public Sub Open(ByVal ConnectionString As String, Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            Dim zrodlo As Match = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
            Dim plik As String = Path.Combine(Directory.GetCurrentDirectory(), zrodlo.Groups(1).Value.Replace("\", "/"))
            If Not File.Exists(plik) Then Throw New FileNotFoundException("Nie można odnaleźć bazy danych", plik)
            Dim nowa As New SqliteConnection("Data Source=" & plik & ";Synchronous=Off")
            nowa.Open()
            Baza = nowa
        End Sub

        Public Function Execute(ByVal CommandText As String) As Object
            Dim sql As String = Regex.Replace(CommandText, "\bint\s+IDENTITY\b", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            Using polecenie As SqliteCommand = Komenda(sql)
                polecenie.ExecuteNonQuery()
            End Using
            Return Nothing
        End Function

        Public Sub Close()
            If Baza IsNot Nothing Then Baza.Close()
            Baza = Nothing
        End Sub

        Friend Function Komenda(ByVal sql As String) As SqliteCommand
            If Baza Is Nothing Then Throw New InvalidOperationException("Połączenie jest zamknięte")
            Return New SqliteCommand(sql, Baza)
        End Function
    End Class

    Public Class ConnectionClass
        Inherits Connection
    End Class

    Public Class Field
        Friend Wiersz As Object()
        Friend Indeks As Integer
        Friend Zmienione As HashSet(Of Integer)

        Public Property Value As Object
            Get
                Return Wiersz(Indeks)
            End Get
            Set(ByVal wartosc As Object)
                If wartosc Is Nothing Then wartosc = DBNull.Value
                If TypeOf wartosc Is [Enum] Then wartosc = Convert.ToInt64(wartosc)
                Wiersz(Indeks) = wartosc
                Zmienione.Add(Indeks)
            End Set
        End Property
    End Class

    Public Class Fields
        Private ReadOnly Zestaw As Recordset

        Friend Sub New(ByVal zestaw As Recordset)
            Me.Zestaw = zestaw
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Zestaw.Kolumny.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim i As Integer
                If TypeOf Index Is String Then
                    i = Zestaw.Kolumny.FindIndex(Function(k) String.Equals(k, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    i = Convert.ToInt32(Index)
                End If
                If i < 0 OrElse i >= Zestaw.Kolumny.Count Then Throw New IndexOutOfRangeException("Nie ma pola " & CStr(Index))
                If Zestaw.EOF Then Throw New InvalidOperationException("Brak bieżącego rekordu")
                Return New Field With {.Wiersz = Zestaw.Wiersze(Zestaw.Pozycja), .Indeks = i, .Zmienione = Zestaw.Zmienione}
            End Get
        End Property
    End Class

    Public Class Recordset
        Friend Kolumny As New List(Of String)
        Friend Wiersze As New List(Of Object())
        Friend Pozycja As Integer
        Friend Zmienione As New HashSet(Of Integer)
        Private Tabela As String
        Private Nowy As Boolean
        Private Polaczenie As Connection

        Public Property ActiveConnection As Object
        Public ReadOnly Property State As Integer
            Get
                Return If(Polaczenie Is Nothing, 0, 1)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Pozycja >= Wiersze.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Wiersze.Count
            End Get
        End Property

        Public Sub Open(ByVal Source As String, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenStatic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockOptimistic, Optional ByVal Options As Integer = -1)
            Dim laczenie As Connection = If(TryCast(ActiveConnection, Connection), TryCast(Me.ActiveConnection, Connection))
            Dim nazwy As New List(Of String)
            Dim dane As New List(Of Object())
            Using polecenie As SqliteCommand = laczenie.Komenda(Source)
                Using czytnik As SqliteDataReader = polecenie.ExecuteReader()
                    For i As Integer = 0 To czytnik.FieldCount - 1
                        nazwy.Add(czytnik.GetName(i))
                    Next
                    While czytnik.Read()
                        Dim wiersz(czytnik.FieldCount - 1) As Object
                        For i As Integer = 0 To czytnik.FieldCount - 1
                            wiersz(i) = czytnik.GetValue(i)
                            If TypeOf wiersz(i) Is Long Then wiersz(i) = CInt(wiersz(i))
                        Next
                        dane.Add(wiersz)
                    End While
                End Using
            End Using
            Tabela = Regex.Match(Source, "\bFROM\s+\[?(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            Kolumny = nazwy
            Wiersze = dane
            Polaczenie = laczenie
            Pozycja = 0
            Nowy = False
            Zmienione.Clear()
        End Sub

        Public Sub MoveNext()
            If Not EOF Then Pozycja += 1
        End Sub

        Public Sub MoveFirst()
            Pozycja = 0
        End Sub

        Public Sub MoveLast()
            Pozycja = Math.Max(Wiersze.Count - 1, 0)
        End Sub

        Public Sub AddNew()
            Dim wiersz(Kolumny.Count - 1) As Object
            For i As Integer = 0 To wiersz.Length - 1
                wiersz(i) = DBNull.Value
            Next
            Wiersze.Add(wiersz)
            Pozycja = Wiersze.Count - 1
            Nowy = True
            Zmienione.Clear()
        End Sub

        Public Sub Update()
            Dim wiersz As Object() = Wiersze(Pozycja)
            Dim pola As New List(Of Integer)(Zmienione)
            Dim sql As String
            If Nowy Then
                If pola.Count = 0 Then
                    sql = "INSERT INTO [" & Tabela & "] DEFAULT VALUES"
                Else
                    sql = "INSERT INTO [" & Tabela & "] (" & String.Join(",", pola.ConvertAll(Function(i) "[" & Kolumny(i) & "]")) & ") VALUES (" & String.Join(",", pola.ConvertAll(Function(i) "@p" & i)) & ")"
                End If
            ElseIf pola.Count > 0 Then
                sql = "UPDATE [" & Tabela & "] SET " & String.Join(",", pola.ConvertAll(Function(i) "[" & Kolumny(i) & "]=@p" & i)) & " WHERE Lp=@klucz"
            Else
                Return
            End If
            Using polecenie As SqliteCommand = Polaczenie.Komenda(sql)
                For Each i As Integer In pola
                    polecenie.Parameters.AddWithValue("@p" & i, wiersz(i))
                Next
                If Not Nowy Then polecenie.Parameters.AddWithValue("@klucz", wiersz(Kolumny.IndexOf("Lp")))
                polecenie.ExecuteNonQuery()
            End Using
            If Nowy Then
                Using polecenie As SqliteCommand = Polaczenie.Komenda("SELECT * FROM [" & Tabela & "] WHERE rowid=last_insert_rowid()")
                    Using czytnik As SqliteDataReader = polecenie.ExecuteReader()
                        czytnik.Read()
                        For i As Integer = 0 To czytnik.FieldCount - 1
                            wiersz(i) = czytnik.GetValue(i)
                            If TypeOf wiersz(i) Is Long Then wiersz(i) = CInt(wiersz(i))
                        Next
                    End Using
                End Using
            End If
            Nowy = False
            Zmienione.Clear()
        End Sub

        Public Sub Delete()
            Using polecenie As SqliteCommand = Polaczenie.Komenda("DELETE FROM [" & Tabela & "] WHERE Lp=@klucz")
                polecenie.Parameters.AddWithValue("@klucz", Wiersze(Pozycja)(Kolumny.IndexOf("Lp")))
                polecenie.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Polaczenie = Nothing
            Kolumny = New List(Of String)
            Wiersze = New List(Of Object())
        End Sub
    End Class
End Namespace
