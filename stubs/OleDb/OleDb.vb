' Stand-in for the Access engine (the Microsoft.ACE.OLEDB.12.0 OLE DB provider and JRO's
' JetEngine), which is a Windows DLL and cannot run here. It keeps each database as an SQLite
' file at the connection string's Data Source path, through Mono.Data.Sqlite, and translates only
' the Jet dialect that Form1's SQL uses: "DELETE * FROM" and #date# literals. The database
' password in the connection string is not checked.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    ''' <summary>
    ''' An error raised by the engine.
    ''' </summary>
    Public Class OleDbException
        Inherits Exception

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>
    ''' A connection to the database file named by Data Source.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Ruta As String
        Friend Conexion As SqliteConnection
        Public ReadOnly Property State As ConnectionState = ConnectionState.Closed

        Public Sub New(connectionString As String)
            Ruta = FicheroDe(connectionString)
        End Sub

        ''' <summary>
        ''' Takes the file path from a connection string's Data Source, with the Windows
        ''' separators turned into this system's, since SQLite opens the file itself.
        ''' </summary>
        Friend Shared Function FicheroDe(connectionString As String) As String
            For Each parte As String In connectionString.Split(";"c)
                Dim par() As String = parte.Split(New Char() {"="c}, 2)
                If par.Length = 2 AndAlso par(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return par(1).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Throw New OleDbException("No se ha indicado el origen de datos", Nothing)
        End Function

        Public Sub Open()
            If Not IO.File.Exists(Ruta) Then
                Throw New OleDbException("Could not find file '" & Ruta & "'.", Nothing)
            End If
            Conexion = New SqliteConnection("Data Source=" & Ruta)
            Conexion.Open()
            _State = ConnectionState.Open
        End Sub

        Public Sub Close()
            If Conexion IsNot Nothing Then Conexion.Close()
            _State = ConnectionState.Closed
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' An SQL statement in Jet's dialect run on a connection.
    ''' </summary>
    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Sql As String
        Private ReadOnly Conexion As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, connection As OleDbConnection)
            Me.Sql = sql
            Conexion = connection
        End Sub

        ''' <summary>
        ''' Turns Jet's "DELETE * FROM" into "DELETE FROM" and each #date# literal into an
        ''' 'yyyy-MM-dd' text, the form the dates are stored in, so that comparisons work on whole
        ''' days. Like Jet, a literal is read month first when that gives a valid date and day first
        ''' otherwise.
        ''' </summary>
        Friend Shared Function Traducir(sql As String) As String
            sql = Regex.Replace(sql, "DELETE\s+\*\s+FROM", "DELETE FROM", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "#([^#]+)#", Function(m) "'" & LeerFechaJet(m.Groups(1).Value).ToString("yyyy-MM-dd") & "'")
        End Function

        Friend Shared Function LeerFechaJet(texto As String) As Date
            Dim fecha As Date
            Dim formatos() As String = {"M/d/yyyy", "d/M/yyyy", "yyyy-M-d"}
            For Each formato As String In formatos
                If Date.TryParseExact(texto.Trim(), formato, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha) Then
                    Return fecha
                End If
            Next
            Throw New OleDbException("Fecha no válida: #" & texto & "#", Nothing)
        End Function

        Private Function Crear() As SqliteCommand
            Return New SqliteCommand(Traducir(Sql), Conexion.Conexion)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using comando As SqliteCommand = Crear()
                    Return comando.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Reads every row at once, so that no read stays open while the caller writes to the
        ''' same file on this or another connection.
        ''' </summary>
        Public Function ExecuteReader() As OleDbDataReader
            Try
                Using comando As SqliteCommand = Crear()
                    Using lector As SqliteDataReader = comando.ExecuteReader()
                        Dim resultado As New OleDbDataReader
                        For i As Integer = 0 To lector.FieldCount - 1
                            resultado.Nombres.Add(lector.GetName(i))
                        Next
                        While lector.Read()
                            Dim fila(lector.FieldCount - 1) As Object
                            lector.GetValues(fila)
                            resultado.Filas.Add(fila)
                        End While
                        Return resultado
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' The rows a query returned, read forward. Values come as the engine gives them: DBNull for
    ''' null and Date for date columns.
    ''' </summary>
    Public Class OleDbDataReader
        Friend ReadOnly Nombres As New List(Of String)
        Friend ReadOnly Filas As New List(Of Object())
        Private Posicion As Integer = -1

        Public Function Read() As Boolean
            Posicion += 1
            Return Posicion < Filas.Count
        End Function

        Public Sub Close()
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                Return Filas(Posicion)(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Dim indice As Integer = Nombres.FindIndex(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
                If indice < 0 Then Throw New IndexOutOfRangeException(name)
                Return Filas(Posicion)(indice)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The engine's compaction, created by name through CreateObject("JRO.JetEngine").
    ''' </summary>
    <Runtime.InteropServices.ProgId("JRO.JetEngine")>
    Public Class JetEngine

        ''' <summary>
        ''' Writes a compacted copy of the source database to the destination file. Like the
        ''' engine, it fails when the source is missing or the destination already exists.
        ''' </summary>
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Dim destino As String = OleDbConnection.FicheroDe(Destconnection)
            If IO.File.Exists(destino) Then
                Throw New OleDbException("Database already exists.", Nothing)
            End If
            Using origen As New OleDbConnection(SourceConnection)
                origen.Open()
                Using comando As New SqliteCommand("VACUUM INTO @destino", origen.Conexion)
                    comando.Parameters.AddWithValue("@destino", destino)
                    comando.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
