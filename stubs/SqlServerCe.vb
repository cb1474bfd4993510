' Stand-in for System.Data.SqlServerCe (SQL Server CE, which is not to be had here): the members
' Trip Mate calls, over SQLite through Mono.Data.Sqlite. It turns the SQL CE dialect that the
' program writes into SQLite's: INSERT without INTO, IDENTITY columns, nvarchar/ntext compared
' without regard to case, and date literals (such as '3/1/2026' or '01-Nov-2025') stored in one
' sortable form, so datetime columns compare and read back as dates. Every SQLite error surfaces
' as a SqlCeException.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits SystemException

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module SqlCeDialect

        Private ReadOnly m_reDate As New Regex("'(\d{1,2}/\d{1,2}/\d{4}(?: \d{1,2}:\d{2}(?::\d{2})?(?: ?[AP]M)?)?|\d{1,2}-[A-Za-z]{3}-\d{4})'", RegexOptions.IgnoreCase)

        ''' <summary>Rewrites one SQL CE statement into SQLite's dialect.</summary>
        Public Function ToSqlite(ByVal sql As String) As String
            sql = Regex.Replace(sql, "^\s*INSERT\s+(?!INTO\b)", "INSERT INTO ", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\b(nvarchar\s*\(\s*\d+\s*\)|ntext)", "$1 COLLATE NOCASE", RegexOptions.IgnoreCase)
            ' SQL CE turns such literals into datetime values, whereas this stub rewrites each
            ' quoted M/d/yyyy (with optional time) or d-MMM-yyyy literal as yyyy-MM-dd HH:mm:ss
            ' text, which SQLite then compares as text. '3/1/2026' becomes '2026-03-01 00:00:00',
            ' which sorts before '2026-03-15 00:00:00'.
            Return m_reDate.Replace(sql, AddressOf SortableDate)
        End Function

        Private Function SortableDate(ByVal m As Match) As String
            Dim dt As DateTime
            ' InvariantCulture reads the month first. A match that still fails to parse is left as
            ' written.
            If DateTime.TryParse(m.Groups(1).Value, CultureInfo.InvariantCulture, DateTimeStyles.None, dt) Then
                Return "'" & dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
            End If
            Return m.Value
        End Function

        Public Function Wrap(ByVal ex As Exception) As Exception
            If TypeOf ex Is SqliteException Then Return New SqlCeException(ex.Message, ex)
            Return ex
        End Function

    End Module

    Public Class SqlCeConnection

        Friend ReadOnly Inner As New SqliteConnection()
        Private m_cConnectionString As String = ""

        ''' <summary>"Data Source=file"; the file must exist when the connection is opened.</summary>
        Public Property ConnectionString() As String
            Get
                Return m_cConnectionString
            End Get
            Set(ByVal Value As String)
                m_cConnectionString = Value
                Inner.ConnectionString = Value & ";FailIfMissing=True"
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Try
                Inner.Open()
            Catch ex As Exception
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend ReadOnly Inner As SqliteParameter

        Public Sub New(ByVal name As String, ByVal value As Object)
            Inner = New SqliteParameter(name, value)
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly m_cmd As SqliteCommand

        Friend Sub New(ByVal cmd As SqliteCommand)
            m_cmd = cmd
        End Sub

        Public Function Add(ByVal parameter As SqlCeParameter) As SqlCeParameter
            m_cmd.Parameters.Add(parameter.Inner)
            Return parameter
        End Function
    End Class

    Public Class SqlCeCommand
        Friend ReadOnly Inner As New SqliteCommand()
        Private ReadOnly m_params As New SqlCeParameterCollection(Inner)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As SqlCeConnection)
            Inner.CommandText = ToSqlite(sql)
            Inner.Connection = conn.Inner
        End Sub

        Public ReadOnly Property Parameters() As SqlCeParameterCollection
            Get
                Return m_params
            End Get
        End Property

        Public Function ExecuteScalar() As Object
            Try
                Return Inner.ExecuteScalar()
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return Inner.ExecuteNonQuery()
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(Inner.ExecuteReader())
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function

        Public Sub Dispose()
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly m_rdr As SqliteDataReader

        Friend Sub New(ByVal rdr As SqliteDataReader)
            m_rdr = rdr
        End Sub

        Public Function Read() As Boolean
            Try
                Return m_rdr.Read()
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return m_rdr(name)
            End Get
        End Property

        Public Sub Close()
            m_rdr.Close()
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private ReadOnly m_da As SqliteDataAdapter

        Public Sub New(ByVal sql As String, ByVal conn As SqlCeConnection)
            m_da = New SqliteDataAdapter(ToSqlite(sql), conn.Inner)
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Try
                Return m_da.Fill(ds, srcTable)
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function

        Public Function Fill(ByVal dt As DataTable) As Integer
            Try
                Return m_da.Fill(dt)
            Catch ex As Exception
                Throw Wrap(ex)
            End Try
        End Function
    End Class

    Public Class SqlCeEngine
        Implements IDisposable

        Private m_cConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_cConnectionString = connectionString
        End Sub

        ''' <summary>Makes a new, empty database file.</summary>
        Public Sub CreateDatabase()
            Try
                SqliteConnection.CreateFile(New SqliteConnectionStringBuilder(m_cConnectionString).DataSource)
            Catch ex As Exception
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>Writes a compacted copy of the database to the target, which must not exist.</summary>
        Public Sub Compact(ByVal targetConnectionString As String)
            Dim conn As New SqlCeConnection()
            Try
                conn.ConnectionString = m_cConnectionString
                conn.Open()
                Dim cmd As New SqliteCommand("VACUUM INTO @Target", conn.Inner)
                cmd.Parameters.Add(New SqliteParameter("@Target", New SqliteConnectionStringBuilder(targetConnectionString).DataSource))
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw New SqlCeException(ex.Message, ex)
            Finally
                conn.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Empty, because this stub holds only a connection string, whereas SqlCeEngine's own
        ''' Dispose releases the engine's resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
