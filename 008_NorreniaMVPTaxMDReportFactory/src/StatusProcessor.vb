' Selects properties for a tax year through a named stored procedure, passes the resulting count
' and batch id into a report's parameters, has the ReportFactory make the report, and can then run
' the batch through PK_ReportDelinquent.ExecuteBatch. SelectProperties must run before
' ReportUpdate, because it fills pBatchId and pCount, which the other methods read. The fields
' oCmd and oConn are shared by every database call. Every public method catches and traces its own
' exceptions, so callers never see a failure.
Imports System.Data
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportComponents.oraConnectionComponent
Imports Norrenia.MVPTax.MD.ReportLib.ReportParameters
Imports Norrenia.MVPTax.MD.ReportLib.ReportParameter

Public Class StatusProcessor
    'used to read and update properties
    Private oConn As OracleConnection
    Private oCmd As OracleCommand
    Private oDA As OracleDataAdapter
    Private oDR As OracleDataReader
    Private Factory As ReportFactory

    ''' <summary>
    ''' A value of 0 means there is no batch, and ReportUpdate then does nothing.
    ''' </summary>
    Private pBatchId As Integer = 0
    Private pTaxYear As Integer = 2004
    ''' <summary>
    ''' Only SelectProperties sets this value, and it is set to 0 after a failed call.
    ''' </summary>
    Private pCount As Integer

    Public Sub New(ByRef a_Factory As ReportFactory)
        Factory = a_Factory
        ' The connection comes from the factory, and every command in this class runs on it.
        oConn = Factory.DataConnection
    End Sub

    Public Property Count() As Integer
        Get
            Return pCount
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property TaxYear() As Integer
        Get
            Return pTaxYear
        End Get
        Set(ByVal Value As Integer)
            pTaxYear = Value
        End Set
    End Property

    Public Property BatchId() As Integer
        Get
            Return pBatchId
        End Get
        Set(ByVal Value As Integer)
            pBatchId = Value
        End Set
    End Property

    Public Sub SelectReportUpdate(ByVal SelectionProcedureName As String, ByVal ReportName As String, ByRef Parms As ReportParameters)
        Try
            ' Resetting first means that a failed selection leaves 0 here, so ReportUpdate skips
            ' execution instead of running a batch from an earlier call.
            pBatchId = 0
            SelectProperties(SelectionProcedureName)
            ' The count goes to the report as text, for example 37 becomes "37".
            Parms("pCount", Types.CoreDataType).Value = pCount.ToString
            ReportUpdate(ReportName, Parms)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub SelectReport(ByVal SelectionProcedureName As String, ByVal ReportName As String, ByRef Parms As ReportParameters)
        Try
            ' Report never calls Update, so the batch id obtained here stays in BatchId without
            ' being executed.
            pBatchId = 0
            SelectProperties(SelectionProcedureName)
            Parms("pCount", Types.CoreDataType).Value = pCount.ToString
            Report(ReportName, Parms)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub ReportUpdate(ByVal ReportName As String, ByRef Parms As ReportParameters)
        'because this has a batch created it must always be run, executed and deleted 
        Try
            ' A zero or negative id skips both the report and the batch execution.
            If pBatchId > 0 Then
                If Not ReportName Is Nothing Then       'report can be updated without generating a report
                    ' Passing the id lets the report read the same batch that Update executes
                    ' afterwards.
                    Parms("pBatchId") = pBatchId
                    ' A report that fails is only traced: the batch is still executed and deleted.
                    Try
                        Factory.Make(ReportName, Parms)
                    Catch ex As Exception
                        Trace.WriteLine(ex.ToString)
                    End Try
                End If

                ' The form is shown without blocking, and the repeated DoEvents calls let it paint
                ' before ExecuteNonQuery in Update holds the UI thread.
                Dim dlg As New Warning
                dlg.Show()
                Application.DoEvents()
                Application.DoEvents()
                Application.DoEvents()
                Application.DoEvents()
                Update()
                dlg.Hide()
                dlg.Dispose()
                dlg = Nothing
                Application.DoEvents()
                Application.DoEvents()

            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub


    Sub Update()
        Try
            ' Each call disposes the previous shared command and replaces it.
            If Not oCmd Is Nothing Then oCmd.Dispose()
            oCmd = New OracleCommand
            oCmd.Connection = oConn
            oCmd.CommandType = CommandType.StoredProcedure
            oCmd.CommandText = "PK_ReportDelinquent.ExecuteBatch"
            oCmd.Parameters.Add(New OracleParameter("pBatchId", OracleType.Int32)).Value = pBatchId
            oCmd.ExecuteNonQuery()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Sub SelectProperties(ByVal SpName As String)
        'used on report selection form to get properties 
        Try
            If Not oCmd Is Nothing Then oCmd.Dispose()
            oCmd = New OracleCommand
            oCmd.Connection = oConn
            oCmd.CommandType = CommandType.StoredProcedure
            oCmd.CommandText = SpName
            oCmd.Parameters.Add(New OracleParameter("pTaxYear", OracleType.Int32)).Value = pTaxYear

            Dim p As OracleParameter = New OracleParameter("pCount", OracleType.Int32)
            p.Direction = ParameterDirection.Output
            oCmd.Parameters.Add(p)

            p = New OracleParameter("pBatchId", OracleType.Int32)
            p.Direction = ParameterDirection.Output
            ' The output parameter starts as DBNull.
            oCmd.Parameters.Add(p).Value = DBNull.Value

            oCmd.ExecuteNonQuery()
            ' The outputs are converted to Integer. If pBatchId comes back null, that conversion
            ' throws before pCount is read, and the catch sets pCount to 0.
            pBatchId = oCmd.Parameters("pBatchId").Value
            pCount = oCmd.Parameters("pCount").Value

            ' The count is logged, for example when it is 12 and the batch id is 0.
            If pCount > 0 And pBatchId = 0 Then
                'logged if there are results but the SP to create the Batch didn't run 
                Trace.WriteLine(String.Format("StatusProcessor.SelectProperties ... pBatchId = {0}  pCount = {1}", pBatchId, pCount))
            End If
        Catch ex As Exception
            ' Zeroing the count makes callers pass "0" to the report after a failed selection.
            pCount = 0
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Public Sub Report(ByVal ReportName As String, ByRef Parms As ReportParameters)
        Try
            If Not ReportName Is Nothing Then       'report can be updated without generating a report
                Factory.Make(ReportName, Parms)
            End If
            ' These calls let the UI process pending messages after the report is made.
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

End Class
