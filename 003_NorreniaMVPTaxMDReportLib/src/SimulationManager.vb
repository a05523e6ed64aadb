' Builds a DataSet shaped like a Crystal report's database and fills it with generated rows, so
' the report can be bound without real data. makeDataSet walks each report table, makeColumn turns
' each field's value type into a typed DataColumn, and makeSimulatedValue fills every column of
' each row from the row index. The row count comes from the constructor or the Rows property.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class SimulationManager
    Private iRows As Integer
    Private rm As MVPTax.MD.ReportLib.ReportManager
    Public Sub New(ByRef arm As ReportManager, Optional ByVal aRows As Integer = 1)
        'takes a report and simulates it using data
        rm = arm
        ' Unlike the Rows setter, this does not clamp. A count of 0 or less gives tables with
        ' columns but no rows, since makeDataSet's loop runs from 1 to iRows.
        iRows = aRows
    End Sub
    Public Property Rows() As Integer
        Get
            Return iRows
        End Get
        Set(ByVal Value As Integer)
            ' Non-positive counts become 1, so a table sized through this property gets at least
            ' one row.
            If Value > 0 Then
                iRows = Value
            Else
                iRows = 1
            End If
        End Set
    End Property

    Private Function makeColumn(ByRef f As FieldDefinition) As System.Data.DataColumn
        Dim dc As DataColumn
        ' Number and currency fields both become Decimal, and date, date-time and time fields all
        ' become DateTime. Any value type not listed becomes String, so every field yields a
        ' column.
        Select Case f.ValueType

            Case FieldValueType.BooleanField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Boolean"))
            Case FieldValueType.CurrencyField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Decimal"))
            Case FieldValueType.NumberField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Decimal"))
            Case FieldValueType.DateField
                dc = New DataColumn(f.Name, System.Type.GetType("System.DateTime"))
            Case FieldValueType.DateTimeField
                dc = New DataColumn(f.Name, System.Type.GetType("System.DateTime"))
            Case FieldValueType.TimeField
                dc = New DataColumn(f.Name, System.Type.GetType("System.DateTime"))
            Case FieldValueType.Int16sField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Int16"))
            Case FieldValueType.Int16uField
                dc = New DataColumn(f.Name, System.Type.GetType("System.UInt16"))
            Case FieldValueType.Int32sField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Int32"))
            Case FieldValueType.Int32uField
                dc = New DataColumn(f.Name, System.Type.GetType("System.UInt32"))
            Case FieldValueType.Int8sField
                dc = New DataColumn(f.Name, System.Type.GetType("System.SByte"))
            Case FieldValueType.Int8uField
                dc = New DataColumn(f.Name, System.Type.GetType("System.Byte"))
            Case FieldValueType.StringField
                dc = New DataColumn(f.Name, System.Type.GetType("System.String"))
            Case Else
                dc = New DataColumn(f.Name, System.Type.GetType("System.String"))
        End Select
        Return dc
    End Function
    ''' <summary>
    ''' Row indexes start at 1, so the Boolean value is always False. Other values shift by the row
    ''' index: row 1 gives Decimal 38.58, Int16 -15355, UInt16 47561, Int32 -559247, UInt32 7829361,
    ''' Byte 138, SByte -118, and String "str1" followed by the column name. CByte overflows once 137 + index
    ''' passes 255, which happens from row 119 onward.
    ''' </summary>
    Private Function makeSimulatedValue(ByRef dc As DataColumn, ByVal index As Integer) As Object

        ' Cases key on the .NET type name, which for columns from makeColumn is one of those
        ' listed.
        Select Case dc.DataType.Name
            Case ("Boolean")
                Return Math.Pow(index, 2) = 0
            Case ("Decimal")
                Return 37.58D + CDec(index)
            Case ("DateTime")
                ' This value is not derived from the index: each date column gets the clock time
                ' when its row is made.
                Return DateTime.Now
            Case ("Int16")
                ' The Integer result is converted to Int16 when stored in the column.
                Return 0 - 15356 + index
            Case ("UInt16")
                Return 47560 + index
            Case ("Int32")
                Return -559248 + index
            Case ("UInt32")
                Return 7829360 + index
            Case ("Byte")
                Return CByte(137 + index)
            Case ("SByte")
                ' The Byte value's bits read signed: row 1 gives -118.
                Return CSByte(137 + index - 256)
            Case ("String")
                Return "str" & index & dc.ColumnName
            Case Else
                Return "strUnk" & index & dc.ColumnName
        End Select

    End Function
    Public Function makeDataSet(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument) As System.Data.DataSet
        Dim sim As New System.Data.DataSet("SimulationManager")
        Dim t As System.Data.DataTable

        ' Each report table becomes a DataTable of the same name with one column per field, in
        ' field order, and gets its rows before the next table is read.
        For Each rpttbl As CrystalDecisions.CrystalReports.Engine.Table In rpt.Database.Tables
            t = sim.Tables.Add(rpttbl.Name)
            For Each f As CrystalDecisions.CrystalReports.Engine.FieldDefinition In rpttbl.Fields
                t.Columns.Add(makeColumn(f))
            Next
            Dim newRow As DataRow
            Dim col As DataColumn
            Dim i As Integer
            ' Rows are numbered from 1 and the number is passed as the index, so row i of every
            ' table carries the same index-derived values.
            For i = 1 To iRows
                newRow = t.NewRow()
                For Each col In t.Columns
                    newRow(col.ColumnName) = makeSimulatedValue(col, i)
                Next
                t.Rows.Add(newRow)
            Next


        Next
        Return sim
    End Function
End Class
