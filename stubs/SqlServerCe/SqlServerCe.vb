' Stand-in for System.Data.SqlServerCe (SQL Server Compact, a Windows-only engine that no package
' serves here). It holds only the members that the program calls and hands their work to
' Mono.Data.Sqlite. A database file that does not exist yet is made from the script of the same
' name (x.sql for x.sdf) beside the program.
Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Private _inner As SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                If _inner Is Nothing Then Return ConnectionState.Closed
                Return _inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        ''' <summary>
        ''' The SQLite connection on the file that the connection string names, made on first use.
        ''' </summary>
        Friend ReadOnly Property Inner As SqliteConnection
            Get
                If _inner Is Nothing Then
                    _inner = New SqliteConnection("Data Source=" & SqlCeEngine.CreateIfMissing(ConnectionString))
                End If
                Return _inner
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Nothing begins a transaction; the type is here for the adapters' Transaction property.
    ''' </summary>
    Public Class SqlCeTransaction
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property SourceColumn As String
        Public Property SourceVersion As DataRowVersion
        Public Property Value As Object

        ''' <summary>
        ''' SQLite types its values itself, so the type, size, direction, nullability, precision and
        ''' scale are not kept.
        ''' </summary>
        Public Sub New(parameterName As String, dbType As SqlDbType, size As Integer, direction As ParameterDirection, isNullable As Boolean, precision As Byte, scale As Byte, sourceColumn As String, sourceVersion As DataRowVersion, value As Object)
            Me.ParameterName = parameterName
            Me.SourceColumn = sourceColumn
            Me.SourceVersion = sourceVersion
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeCommand
        Public Property Connection As SqlCeConnection
        Public Property CommandText As String
        Public Property CommandType As CommandType
        Public Property Transaction As SqlCeTransaction
        Public ReadOnly Property Parameters As New List(Of SqlCeParameter)

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' The same text and parameters as an SQLite command on the connection's file.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim command As New SqliteCommand(CommandText, Connection.Inner)
            For Each p As SqlCeParameter In Parameters
                command.Parameters.Add(New SqliteParameter(p.ParameterName) With {.SourceColumn = p.SourceColumn, .SourceVersion = p.SourceVersion, .Value = p.Value})
            Next
            Return command
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Public Property SelectCommand As SqlCeCommand
        Public Property InsertCommand As SqlCeCommand
        Public Property UpdateCommand As SqlCeCommand
        Public Property DeleteCommand As SqlCeCommand
        ''' <summary>
        ''' Kept for the adapters' code. Every mapping there keeps a column's name, so columns pass
        ''' through by name.
        ''' </summary>
        Public ReadOnly Property TableMappings As New Common.DataTableMappingCollection

        Public Function Fill(dataTable As DataTable) As Integer
            Return ToSqlite().Fill(dataTable)
        End Function

        Public Function Update(dataTable As DataTable) As Integer
            Return ToSqlite().Update(dataTable)
        End Function

        Public Function Update(dataSet As DataSet, srcTable As String) As Integer
            Return ToSqlite().Update(dataSet, srcTable)
        End Function

        Public Function Update(dataRows() As DataRow) As Integer
            Return ToSqlite().Update(dataRows)
        End Function

        Private Function ToSqlite() As SqliteDataAdapter
            Dim adapter As New SqliteDataAdapter()
            adapter.SelectCommand = If(SelectCommand Is Nothing, Nothing, SelectCommand.ToSqlite())
            adapter.InsertCommand = If(InsertCommand Is Nothing, Nothing, InsertCommand.ToSqlite())
            adapter.UpdateCommand = If(UpdateCommand Is Nothing, Nothing, UpdateCommand.ToSqlite())
            adapter.DeleteCommand = If(DeleteCommand Is Nothing, Nothing, DeleteCommand.ToSqlite())
            Return adapter
        End Function
    End Class

    Public Class SqlCeEngine
        Private ReadOnly _connectionString As String

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        ''' <summary>
        ''' Gives the space that deleted rows held back to the file system.
        ''' </summary>
        Public Sub Shrink()
            Using connection As New SqliteConnection("Data Source=" & CreateIfMissing(_connectionString))
                connection.Open()
                Using command As New SqliteCommand("VACUUM", connection)
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The file of "Data Source=|DataDirectory|\x.sdf". |DataDirectory| is the folder that the
        ''' application domain holds as DataDirectory, else the program's folder. A file that does
        ''' not exist yet is made by running x.sql from the program's folder.
        ''' </summary>
        Friend Shared Function CreateIfMissing(connectionString As String) As String
            Dim dataDirectory As String = If(CStr(AppDomain.CurrentDomain.GetData("DataDirectory")), AppDomain.CurrentDomain.BaseDirectory)
            Dim source As String = connectionString.Substring(connectionString.IndexOf("="c) + 1).Trim()
            Dim dbFile As String = source.Replace("|DataDirectory|", dataDirectory).Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(dbFile) Then
                Dim script As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileNameWithoutExtension(dbFile) & ".sql")
                Using connection As New SqliteConnection("Data Source=" & dbFile)
                    connection.Open()
                    Using command As New SqliteCommand(File.ReadAllText(script), connection)
                        command.ExecuteNonQuery()
                    End Using
                End Using
            End If
            Return dbFile
        End Function
    End Class

End Namespace
