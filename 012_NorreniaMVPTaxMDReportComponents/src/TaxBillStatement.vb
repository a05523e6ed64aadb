''' <summary>
''' The statement lines of one tax year that TaxBillCalculator gathers, sorts by BillType and
''' PrintOrder and writes. A line leaves unset numbers at 0 (written as null) and text empty.
''' </summary>
Public Class TaxBillStatement
    Inherits DataSet

    ''' <summary>
    ''' The table is created with the instance and added to Tables in New, so the data set holds it
    ''' from construction.
    ''' </summary>
    Public ReadOnly StatementTable As New StatementTableDataTable

    Public Sub New()
        Tables.Add(StatementTable)
    End Sub

    Public Class StatementTableDataTable
        Inherits DataTable

        ''' <summary>
        ''' Every column gets a default, so a new row starts with 0 in each number column and an
        ''' empty string in Descr and RecordType rather than DBNull.
        ''' </summary>
        Public Sub New()
            MyBase.New("StatementTable")
            ' FundType and TaxYear are Int32 and match the Integer properties of
            ' StatementTableRow. The other whole-number columns are Int64 and match Long
            ' properties. Changing a column type needs the property changed too.
            Columns.Add("Amount", GetType(Decimal)).DefaultValue = CType(0, Decimal)
            Columns.Add("Assessment", GetType(Decimal)).DefaultValue = CType(0, Decimal)
            Columns.Add("BillType", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("Descr", GetType(String)).DefaultValue = ""
            Columns.Add("FundId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("FundProfileId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("FundType", GetType(Int32)).DefaultValue = CType(0, Int32)
            Columns.Add("PaymentId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("PrintOrder", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("PropertyId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("Rate", GetType(Decimal)).DefaultValue = CType(0, Decimal)
            Columns.Add("RecordType", GetType(String)).DefaultValue = ""
            Columns.Add("TaxDetailId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("TaxDetailLineId", GetType(Int64)).DefaultValue = CType(0, Int64)
            Columns.Add("TaxYear", GetType(Int32)).DefaultValue = CType(0, Int32)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder below, so the cast to StatementTableRow holds. The
        ''' row is not in the table until AddStatementTableRow is called.
        ''' </summary>
        Public Function NewStatementTableRow() As StatementTableRow
            Return CType(NewRow(), StatementTableRow)
        End Function

        Public Sub AddStatementTableRow(ByVal row As StatementTableRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' This override makes every row of the table a StatementTableRow. Without it, the cast in
        ''' NewStatementTableRow would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New StatementTableRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row type to DataTable, which uses it when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(StatementTableRow)
        End Function
    End Class

    Public Class StatementTableRow
        Inherits DataRow

        ''' <summary>
        ''' The constructor is Friend, so code outside the assembly gets rows only through the
        ''' table's NewRow or NewStatementTableRow.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Each property reads and writes the column of its own name. The getter converts the
        ''' stored Object to the property type, so a column set to DBNull throws
        ''' InvalidCastException on read.
        ''' </summary>
        Public Property Amount() As Decimal
            Get
                Return Me("Amount")
            End Get
            Set(ByVal Value As Decimal)
                Me("Amount") = Value
            End Set
        End Property

        Public Property Assessment() As Decimal
            Get
                Return Me("Assessment")
            End Get
            Set(ByVal Value As Decimal)
                Me("Assessment") = Value
            End Set
        End Property

        ''' <summary>
        ''' A Long maps directly onto the Int64 column, so no conversion happens on write.
        ''' </summary>
        Public Property BillType() As Long
            Get
                Return Me("BillType")
            End Get
            Set(ByVal Value As Long)
                Me("BillType") = Value
            End Set
        End Property

        ''' <summary>
        ''' Descr and RecordType default to an empty string, so their getters return "" rather than
        ''' failing on an untouched row.
        ''' </summary>
        Public Property Descr() As String
            Get
                Return Me("Descr")
            End Get
            Set(ByVal Value As String)
                Me("Descr") = Value
            End Set
        End Property

        Public Property FundId() As Long
            Get
                Return Me("FundId")
            End Get
            Set(ByVal Value As Long)
                Me("FundId") = Value
            End Set
        End Property

        Public Property FundProfileId() As Long
            Get
                Return Me("FundProfileId")
            End Get
            Set(ByVal Value As Long)
                Me("FundProfileId") = Value
            End Set
        End Property

        ''' <summary>
        ''' FundType is the only fund field held as Int32. FundId and FundProfileId are Int64.
        ''' </summary>
        Public Property FundType() As Integer
            Get
                Return Me("FundType")
            End Get
            Set(ByVal Value As Integer)
                Me("FundType") = Value
            End Set
        End Property

        Public Property PaymentId() As Long
            Get
                Return Me("PaymentId")
            End Get
            Set(ByVal Value As Long)
                Me("PaymentId") = Value
            End Set
        End Property

        Public Property PrintOrder() As Long
            Get
                Return Me("PrintOrder")
            End Get
            Set(ByVal Value As Long)
                Me("PrintOrder") = Value
            End Set
        End Property

        Public Property PropertyId() As Long
            Get
                Return Me("PropertyId")
            End Get
            Set(ByVal Value As Long)
                Me("PropertyId") = Value
            End Set
        End Property

        ''' <summary>
        ''' Rate is Decimal like Amount and Assessment, so rates keep their decimal places instead
        ''' of being rounded to a whole number.
        ''' </summary>
        Public Property Rate() As Decimal
            Get
                Return Me("Rate")
            End Get
            Set(ByVal Value As Decimal)
                Me("Rate") = Value
            End Set
        End Property

        Public Property RecordType() As String
            Get
                Return Me("RecordType")
            End Get
            Set(ByVal Value As String)
                Me("RecordType") = Value
            End Set
        End Property

        ''' <summary>
        ''' TaxDetailId and TaxDetailLineId are separate Int64 columns, and each reads 0 until set.
        ''' </summary>
        Public Property TaxDetailId() As Long
            Get
                Return Me("TaxDetailId")
            End Get
            Set(ByVal Value As Long)
                Me("TaxDetailId") = Value
            End Set
        End Property

        Public Property TaxDetailLineId() As Long
            Get
                Return Me("TaxDetailLineId")
            End Get
            Set(ByVal Value As Long)
                Me("TaxDetailLineId") = Value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the id properties, TaxYear is Integer, matching its Int32 column. A row never
        ''' given a year reads 0.
        ''' </summary>
        Public Property TaxYear() As Integer
            Get
                Return Me("TaxYear")
            End Get
            Set(ByVal Value As Integer)
                Me("TaxYear") = Value
            End Set
        End Property
    End Class
End Class
