''' <summary>
''' The cached cells of each kind, one table a kind: lat and lon in hundredths of a degree, the
''' value in the column named after the kind, and the day as yyyyMMdd in the column date.
''' </summary>
Partial Public Class JaxaDataSet
    Inherits DataSet

    ''' <summary>
    ''' Shared by the five kind tables: the constructor adds the four columns, and TRow ties NewRow
    ''' to the kind's own row class.
    ''' </summary>
    Public MustInherit Class KindDataTable(Of TRow As KindRow)
        Inherits TypedTable(Of TRow)

        Protected Sub New(ByVal kind As String, ByVal newRow As Func(Of DataRowBuilder, TRow))
            MyBase.New(kind, newRow)
            ' Hundredths of a degree: latitude 35.05 is held as 3505.
            Columns.Add("lat", GetType(Integer))
            Columns.Add("lon", GetType(Integer))
            ' Single, to match the value property of each kind row and the Real type of the
            ' adapter's insert parameter.
            Columns.Add(kind, GetType(Single))
            Columns.Add("date", GetType(Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Base of the five row classes, giving the columns every kind shares; each subclass adds the
    ''' property for its own value column.
    ''' </summary>
    Public MustInherit Class KindRow
        Inherits DataRow

        Protected Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property lat As Integer
            Get
                ' CType cannot convert DBNull, so reading a column that holds no value throws
                ' InvalidCastException.
                Return CType(Me("lat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("lat") = value
            End Set
        End Property

        Public Property lon As Integer
            Get
                Return CType(Me("lon"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("lon") = value
            End Set
        End Property

        ''' <summary>
        ''' Day as a number: 1 February 2013 is 20130201, the same form FillByDate takes.
        ''' </summary>
        Public Property _date As Integer
            Get
                Return CType(Me("date"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("date") = value
            End Set
        End Property
    End Class

    Public Class prcDataTable
        Inherits KindDataTable(Of prcRow)

        Public Sub New()
            ' The lambda is how NewRow, through TypedTable.NewRowFromBuilder, yields a prcRow
            ' rather than a plain DataRow.
            MyBase.New("prc", Function(builder) New prcRow(builder))
        End Sub
    End Class

    Public Class prcRow
        Inherits KindRow

        ''' <summary>
        ''' Friend: rows are made only through the table's lambda, which hands over the builder that
        ''' binds the row to its table.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property prc As Single
            Get
                Return CType(Me("prc"), Single)
            End Get
            Set(ByVal value As Single)
                Me("prc") = value
            End Set
        End Property
    End Class

    Public Class smcDataTable
        Inherits KindDataTable(Of smcRow)

        Public Sub New()
            MyBase.New("smc", Function(builder) New smcRow(builder))
        End Sub
    End Class

    Public Class smcRow
        Inherits KindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Reads and writes the smc column that smcDataTable adds; the property name must match the
        ''' kind string passed to the base constructor.
        ''' </summary>
        Public Property smc As Single
            Get
                Return CType(Me("smc"), Single)
            End Get
            Set(ByVal value As Single)
                Me("smc") = value
            End Set
        End Property
    End Class

    Public Class sndDataTable
        Inherits KindDataTable(Of sndRow)

        Public Sub New()
            MyBase.New("snd", Function(builder) New sndRow(builder))
        End Sub
    End Class

    Public Class sndRow
        Inherits KindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property snd As Single
            Get
                Return CType(Me("snd"), Single)
            End Get
            Set(ByVal value As Single)
                Me("snd") = value
            End Set
        End Property
    End Class

    Public Class sstDataTable
        Inherits KindDataTable(Of sstRow)

        Public Sub New()
            MyBase.New("sst", Function(builder) New sstRow(builder))
        End Sub
    End Class

    Public Class sstRow
        Inherits KindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property sst As Single
            Get
                Return CType(Me("sst"), Single)
            End Get
            Set(ByVal value As Single)
                Me("sst") = value
            End Set
        End Property
    End Class

    Public Class sswDataTable
        Inherits KindDataTable(Of sswRow)

        Public Sub New()
            MyBase.New("ssw", Function(builder) New sswRow(builder))
        End Sub
    End Class

    Public Class sswRow
        Inherits KindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ssw As Single
            Get
                Return CType(Me("ssw"), Single)
            End Get
            Set(ByVal value As Single)
                Me("ssw") = value
            End Set
        End Property
    End Class
End Class
