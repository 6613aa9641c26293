' Stand-in for System.Data.OleDb and the Jet OLE DB engine, which do not run here: the members the
' program calls, handing the work to SQLite through Mono.Data.Sqlite.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        VarChar
        [Integer]
        [Boolean]
        [Decimal]
    End Enum

    Public Class OleDbConnectionStringBuilder
        Inherits DbConnectionStringBuilder
    End Class

    Public Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection
        Private ReadOnly sConnectionString As String

        ''' <summary>
        ''' Opens the file that Data Source names, with Windows separators read as folders. A missing
        ''' file fails on Open, as it does with Jet.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            sConnectionString = connectionString
            Dim csbOleDb As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim csbSqlite As New SqliteConnectionStringBuilder
            csbSqlite.DataSource = CStr(csbOleDb("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            csbSqlite.FailIfMissing = True
            Connection = New SqliteConnection(csbSqlite.ConnectionString)
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return sConnectionString
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Connection.State
            End Get
        End Property

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Bound by its place among the command's parameters, as OLE DB binds it, so its name is not kept.
    ''' </summary>
    Public Class OleDbParameter
        Public ReadOnly OleDbType As OleDbType
        Public SourceColumn As String
        Public Value As Object

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer)
            OleDbType = dataType
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
            Items.Add(value)
            Return value
        End Function

        Public Function Add(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size) With {.SourceColumn = sourceColumn})
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, OleDbType.VarChar, 0) With {.Value = value})
        End Function
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Private ReadOnly dbcConnection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            dbcConnection = connection
        End Sub

        ''' <summary>
        ''' The SQLite command for this one, in SQLite's terms: Jet's column type autoincrement
        ''' becomes INTEGER, which a primary key numbers by itself, and each named marker becomes ?,
        ''' so that parameters bind in the order they were added, as OLE DB binds them.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim sSQL As String = Regex.Replace(CommandText, "\bautoincrement\b", "INTEGER", RegexOptions.IgnoreCase)
            sSQL = Regex.Replace(sSQL, "'[^']*'|""[^""]*""|\[[^\]]*\]|@\w+", Function(m) If(m.Value.StartsWith("@"), "?", m.Value))
            Dim cmdSqlite As New SqliteCommand(sSQL, dbcConnection.Connection)
            For Each prmOleDb As OleDbParameter In Parameters.Items
                Dim prmSqlite As New SqliteParameter()
                Select Case prmOleDb.OleDbType
                    Case OleDbType.Integer : prmSqlite.DbType = DbType.Int32
                    Case OleDbType.Boolean : prmSqlite.DbType = DbType.Boolean
                    Case OleDbType.Decimal : prmSqlite.DbType = DbType.Decimal
                End Select
                prmSqlite.SourceColumn = prmOleDb.SourceColumn
                prmSqlite.Value = prmOleDb.Value
                cmdSqlite.Parameters.Add(prmSqlite)
            Next
            Return cmdSqlite
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmdSqlite As SqliteCommand = ToSqlite()
                Return cmdSqlite.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly dbrReader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            dbrReader = reader
        End Sub

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return dbrReader(ordinal)
            End Get
        End Property

        Public Function Read() As Boolean
            Return dbrReader.Read()
        End Function

        Public Sub Close()
            dbrReader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand
        Public InsertCommand As OleDbCommand
        Public UpdateCommand As OleDbCommand
        Public DeleteCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using dbaSqlite As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return dbaSqlite.Fill(dataTable)
            End Using
        End Function

        ''' <summary>
        ''' Writes the table's added, changed and deleted rows through the insert, update and delete
        ''' commands, each parameter taking its row's value from its source column.
        ''' </summary>
        Public Function Update(ByVal dataTable As DataTable) As Integer
            Using dbaSqlite As New SqliteDataAdapter(SelectCommand.ToSqlite())
                If InsertCommand IsNot Nothing Then dbaSqlite.InsertCommand = InsertCommand.ToSqlite()
                If UpdateCommand IsNot Nothing Then dbaSqlite.UpdateCommand = UpdateCommand.ToSqlite()
                If DeleteCommand IsNot Nothing Then dbaSqlite.DeleteCommand = DeleteCommand.ToSqlite()
                Return dbaSqlite.Update(dataTable)
            End Using
        End Function
    End Class

End Namespace
