''' <summary>
''' The tables of main.sdf that the program reads, and the run log's counts, kept in memory only.
''' </summary>
Partial Public Class mainDataSet
    Inherits DataSet

    Public Class CountLogDataTable
        Inherits TypedTable(Of CountLogRow)

        Public Sub New()
            ' The table's name is CountLog; its rows carry an Integer Type and a String Message.
            MyBase.New("CountLog", Function(builder) New CountLogRow(builder))
            Columns.Add("Type", GetType(Integer))
            Columns.Add("Message", GetType(String))
        End Sub
    End Class

    Public Class CountLogRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Type As Integer
            Get
                ' CType throws InvalidCastException on DBNull, so both columns must be set before
                ' they are read.
                Return CType(Me("Type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Type") = value
            End Set
        End Property

        Public Property Message As String
            Get
                Return CType(Me("Message"), String)
            End Get
            Set(ByVal value As String)
                Me("Message") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Colour bands: in the set of a name, range is the lowest value that a band colours.
    ''' </summary>
    Public Class colorsetDataTable
        Inherits TypedTable(Of colorsetRow)

        Public Sub New()
            ' Column order matches the arguments frmMain_Load passes to taColorset.Insert for each
            ' file line.
            MyBase.New("colorset", Function(builder) New colorsetRow(builder))
            Columns.Add("name", GetType(String))
            Columns.Add("range", GetType(Single))
            ' Each channel holds 0 to 255. frmMain_Load converts each field with CByte, so a file
            ' value such as 256 fails there before it reaches this table.
            Columns.Add("R", GetType(Byte))
            Columns.Add("G", GetType(Byte))
            Columns.Add("B", GetType(Byte))
            Columns.Add("A", GetType(Byte))
        End Sub
    End Class

    ''' <summary>
    ''' Properties are read-only: rows come from taColorset.Fill, and new bands are written through
    ''' the table adapter's Insert.
    ''' </summary>
    Public Class colorsetRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Several rows share a name, one per band; frmMain_Load takes the distinct names for the
        ''' five colour-set lists.
        ''' </summary>
        Public ReadOnly Property name As String
            Get
                Return CType(Me("name"), String)
            End Get
        End Property

        Public ReadOnly Property range As Single
            Get
                Return CType(Me("range"), Single)
            End Get
        End Property

        Public ReadOnly Property R As Byte
            Get
                Return CType(Me("R"), Byte)
            End Get
        End Property

        Public ReadOnly Property G As Byte
            Get
                Return CType(Me("G"), Byte)
            End Get
        End Property

        Public ReadOnly Property B As Byte
            Get
                Return CType(Me("B"), Byte)
            End Get
        End Property

        Public ReadOnly Property A As Byte
            Get
                Return CType(Me("A"), Byte)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Places of the address CSV: a name and its latitude and longitude in degrees.
    ''' </summary>
    Public Class T_位置参照情報DataTable
        Inherits TypedTable(Of T_位置参照情報Row)

        Public Sub New()
            ' Filled by taPlace.FillByLikeName. btnGetMap_Filter_Click lists the rows in order, so
            ' a list index is also an index into Rows.
            MyBase.New("T_位置参照情報", Function(builder) New T_位置参照情報Row(builder))
            Columns.Add("地名", GetType(String))
            ' Degrees as Single, e.g. 35.2, unlike the kind tables, which store hundredths as
            ' Integer (3520).
            Columns.Add("緯度", GetType(Single))
            Columns.Add("経度", GetType(Single))
        End Sub
    End Class

    Public Class T_位置参照情報Row
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Shown in lstGetMap_Place; the filter's pattern %text% matches the typed text anywhere in
        ''' it.
        ''' </summary>
        Public ReadOnly Property 地名 As String
            Get
                Return CType(Me("地名"), String)
            End Get
        End Property

        ''' <summary>
        ''' Copied with ToString into txtGetMap_lat when a place is picked; 経度 goes likewise into
        ''' txtGetMap_lon.
        ''' </summary>
        Public ReadOnly Property 緯度 As Single
            Get
                Return CType(Me("緯度"), Single)
            End Get
        End Property

        Public ReadOnly Property 経度 As Single
            Get
                Return CType(Me("経度"), Single)
            End Get
        End Property
    End Class
End Class
