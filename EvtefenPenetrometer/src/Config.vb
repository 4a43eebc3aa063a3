Option Strict On

''' <summary>
''' The settings table behind ConfigManager: one row of typed columns, written to and read from
''' WEL.CFG as XML.
''' </summary>
Public Class Config

    ''' <summary>
    ''' Typed table holding seven named columns. The column properties and every ConfigTableRow
    ''' accessor look columns up by the same literal names, so renaming one here means changing it
    ''' in all three places.
    ''' </summary>
    Public Class ConfigTableDataTable
        Inherits DataTable

        Public Sub New()
            ' The name given to the base constructor becomes the element name of each row when the
            ' table is written as XML, so changing it changes the stored layout.
            MyBase.New("ConfigTable")
            Columns.Add("ComPort", GetType(String))
            ' YieldPoint is the only Double column and the two flags are Boolean. The rest,
            ' GroupSize included, are Strings, and reads convert them back.
            Columns.Add("YieldPoint", GetType(Double))
            Columns.Add("UseDynamicOffsetCalibration", GetType(Boolean))
            Columns.Add("AutoReconnectToPenetrometer", GetType(Boolean))
            Columns.Add("OutputFormat", GetType(String))
            Columns.Add("GroupSize", GetType(String))
            Columns.Add("Unit", GetType(String))
        End Sub

        Public ReadOnly Property ComPortColumn As DataColumn
            Get
                Return Columns("ComPort")
            End Get
        End Property

        Public ReadOnly Property YieldPointColumn As DataColumn
            Get
                Return Columns("YieldPoint")
            End Get
        End Property

        Public ReadOnly Property UseDynamicOffsetCalibrationColumn As DataColumn
            Get
                Return Columns("UseDynamicOffsetCalibration")
            End Get
        End Property

        Public ReadOnly Property AutoReconnectToPenetrometerColumn As DataColumn
            Get
                Return Columns("AutoReconnectToPenetrometer")
            End Get
        End Property

        Public ReadOnly Property OutputFormatColumn As DataColumn
            Get
                Return Columns("OutputFormat")
            End Get
        End Property

        Public ReadOnly Property GroupSizeColumn As DataColumn
            Get
                Return Columns("GroupSize")
            End Get
        End Property

        Public ReadOnly Property UnitColumn As DataColumn
            Get
                Return Columns("Unit")
            End Get
        End Property

        ''' <summary>
        ''' NewRow builds the row through the NewRowFromBuilder override below, so the cast to
        ''' ConfigTableRow succeeds. Without that override the cast would throw
        ''' InvalidCastException.
        ''' </summary>
        Public Function NewConfigTableRow() As ConfigTableRow
            Return CType(NewRow(), ConfigTableRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ConfigTableRow(builder)
        End Function

        ''' <summary>
        ''' Reports the same row class that NewRowFromBuilder creates, so the table's row type and
        ''' the rows it builds agree.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(ConfigTableRow)
        End Function
    End Class

    ''' <summary>
    ''' Row with one typed property per column. A column never assigned holds DBNull, and CStr, CDbl
    ''' and CBool throw InvalidCastException on DBNull, so each column must be set before its
    ''' property is read.
    ''' </summary>
    Public Class ConfigTableRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so rows are made through the table's NewRow or NewConfigTableRow, which supply
        ''' the builder.
        ''' </summary>
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ComPort As String
            Get
                Return CStr(Me("ComPort"))
            End Get
            Set(value As String)
                Me("ComPort") = value
            End Set
        End Property

        Public Property YieldPoint As Double
            Get
                Return CDbl(Me("YieldPoint"))
            End Get
            Set(value As Double)
                ' The column is typed Double, so the value is stored as given with no parsing.
                Me("YieldPoint") = value
            End Set
        End Property

        Public Property UseDynamicOffsetCalibration As Boolean
            Get
                Return CBool(Me("UseDynamicOffsetCalibration"))
            End Get
            Set(value As Boolean)
                Me("UseDynamicOffsetCalibration") = value
            End Set
        End Property

        Public Property AutoReconnectToPenetrometer As Boolean
            Get
                Return CBool(Me("AutoReconnectToPenetrometer"))
            End Get
            Set(value As Boolean)
                Me("AutoReconnectToPenetrometer") = value
            End Set
        End Property

        Public Property OutputFormat As String
            Get
                Return CStr(Me("OutputFormat"))
            End Get
            Set(value As String)
                Me("OutputFormat") = value
            End Set
        End Property

        Public Property GroupSize As String
            Get
                Return CStr(Me("GroupSize"))
            End Get
            Set(value As String)
                Me("GroupSize") = value
            End Set
        End Property

        Public Property Unit As String
            Get
                Return CStr(Me("Unit"))
            End Get
            Set(value As String)
                Me("Unit") = value
            End Set
        End Property
    End Class

End Class
