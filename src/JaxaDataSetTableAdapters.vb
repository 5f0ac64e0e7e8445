Imports System.Data.SqlServerCe

Namespace JaxaDataSetTableAdapters

    ''' <summary>
    ''' Reads and writes the cached cells of one kind in the table of that name, on the kind's own
    ''' database. Each kind's adapter below names its table and connection string.
    ''' </summary>
    Public MustInherit Class KindTableAdapter
        Inherits Global.System.ComponentModel.Component

        ''' <summary>
        ''' Only select and insert commands are set, so Update can write added rows only.
        ''' </summary>
        Private ReadOnly _adapter As New SqlCeDataAdapter()
        Private ReadOnly _deleteAll As New SqlCeCommand()

        Public Property ClearBeforeFill As Boolean = True

        Protected Sub New(ByVal kind As String, ByVal connectionString As String)
            ' One connection, shared by all three commands and left closed here. Fill and Update
            ' open and close it themselves, while DeleteAll opens it by hand.
            Dim connection As New SqlCeConnection()
            connection.ConnectionString = connectionString
            _adapter.SelectCommand = New SqlCeCommand()
            _adapter.SelectCommand.Connection = connection
            ' The kind goes into the identifiers; for "sst" this reads SELECT [lat], [lon], [sst],
            ' [date] FROM [sst] WHERE ([date] = @prmDate).
            _adapter.SelectCommand.CommandText = "SELECT [lat], [lon], [" & kind & "], [date] FROM [" & kind & "] WHERE ([date] = @prmDate)"
            ' The only select parameter, so FillByDate reaches it as Parameters(0) and sets its
            ' value before each fill.
            _adapter.SelectCommand.Parameters.Add(New SqlCeParameter("@prmDate", SqlDbType.Int, 0, ParameterDirection.Input, True, 0, 0, "date", DataRowVersion.Current, Nothing))
            _adapter.InsertCommand = New SqlCeCommand()
            _adapter.InsertCommand.Connection = connection
            _adapter.InsertCommand.CommandText = "INSERT INTO [" & kind & "] ([lat], [lon], [" & kind & "], [date]) VALUES (@p1, @p2, @p3, @p4)"
            _adapter.InsertCommand.Parameters.Add(New SqlCeParameter("@p1", SqlDbType.Int, 0, ParameterDirection.Input, True, 0, 0, "lat", DataRowVersion.Current, Nothing))
            _adapter.InsertCommand.Parameters.Add(New SqlCeParameter("@p2", SqlDbType.Int, 0, ParameterDirection.Input, True, 0, 0, "lon", DataRowVersion.Current, Nothing))
            ' Each parameter's source column names the DataRow column whose current value is sent
            ' for each added row. @p3's must equal the value column that KindDataTable names after
            ' the same kind.
            _adapter.InsertCommand.Parameters.Add(New SqlCeParameter("@p3", SqlDbType.Real, 0, ParameterDirection.Input, True, 0, 0, kind, DataRowVersion.Current, Nothing))
            _adapter.InsertCommand.Parameters.Add(New SqlCeParameter("@p4", SqlDbType.Int, 0, ParameterDirection.Input, True, 0, 0, "date", DataRowVersion.Current, Nothing))
            _deleteAll.Connection = connection
            ' No WHERE clause: rows of every date of the kind are removed.
            _deleteAll.CommandText = "DELETE FROM [" & kind & "]"
        End Sub

        ''' <summary>
        ''' Fills the table with the cached cells of one day (yyyyMMdd).
        ''' </summary>
        Public Function FillByDate(ByVal dataTable As DataTable, ByVal prmDate As Integer) As Integer
            ' Set before Fill, e.g. 20130201 for 1 February 2013.
            _adapter.SelectCommand.Parameters(0).Value = prmDate
            ' With ClearBeforeFill False, the day's rows are appended to what the table already
            ' holds, and a second fill of the same day doubles them.
            If ClearBeforeFill Then
                dataTable.Clear()
            End If
            ' Gives the number of rows loaded, which the tests read as the count of cached cells
            ' for a day.
            Return _adapter.Fill(dataTable)
        End Function

        ''' <summary>
        ''' Saves the rows added to the table since it was filled or last saved.
        ''' </summary>
        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return _adapter.Update(dataTable)
        End Function

        ''' <summary>
        ''' Empties the kind's cache and gives the number of rows deleted.
        ''' </summary>
        Public Function DeleteAll() As Integer
            ' ExecuteNonQuery needs an open connection; Finally closes it again even when the
            ' DELETE throws.
            _deleteAll.Connection.Open()
            Try
                Return _deleteAll.ExecuteNonQuery()
            Finally
                _deleteAll.Connection.Close()
            End Try
        End Function
    End Class

    Public Class prcTableAdapter
        Inherits KindTableAdapter

        Public Sub New()
            ' Each kind has its own setting, so the five caches can live in separate database
            ' files.
            MyBase.New("prc", My.Settings.prcConnectionString)
        End Sub
    End Class

    Public Class smcTableAdapter
        Inherits KindTableAdapter

        Public Sub New()
            MyBase.New("smc", My.Settings.smcConnectionString)
        End Sub
    End Class

    Public Class sndTableAdapter
        Inherits KindTableAdapter

        Public Sub New()
            MyBase.New("snd", My.Settings.sndConnectionString)
        End Sub
    End Class

    Public Class sstTableAdapter
        Inherits KindTableAdapter

        Public Sub New()
            MyBase.New("sst", My.Settings.sstConnectionString)
        End Sub
    End Class

    Public Class sswTableAdapter
        Inherits KindTableAdapter

        Public Sub New()
            MyBase.New("ssw", My.Settings.sswConnectionString)
        End Sub
    End Class

End Namespace
