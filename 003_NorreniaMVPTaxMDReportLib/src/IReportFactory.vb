Imports System.Data.OracleClient

''' <summary>
''' Supplies the Oracle connection that report data is read through.
''' </summary>
Public Interface IReportFactory

    ''' <summary>
    ''' Read-only, so callers can use the connection but cannot replace it through this interface;
    ''' the connection string is exposed separately as text.
    ''' </summary>
    ReadOnly Property DataConnection() As OracleClient.OracleConnection
    Property Simulation() As Boolean
    ReadOnly Property DataConnectionString() As String
    Function getCatalog() As System.Data.DataTable
    ''' <summary>
    ''' Make is overloaded on how the report is named (a string or a DataRow) and on optional
    ''' extras: parameters, a form Type, a DataSet, SQL text or a SimulationManager.
    ''' </summary>
    Sub Make(ByVal strReportName As String)
    Sub Make(ByVal strReportName As String, ByVal formType As System.Type)
    ''' <summary>
    ''' Because rp is ByRef, an implementation may assign a new ReportParameters object, and the
    ''' caller's variable then refers to it.
    ''' </summary>
    Sub Make(ByVal strReportName As String, ByRef rp As ReportParameters)
    Sub Make(ByVal strReportName As String, ByRef rp As ReportParameters, ByVal formType As System.Type)
    Sub Make(ByRef dr As DataRow)
    Sub Make(ByRef dr As DataRow, ByVal formType As System.Type)
    Sub Make(ByRef dr As DataRow, ByRef rp As ReportParameters, ByVal formType As System.Type)
    Sub Make(ByVal strReportName As String, ByRef rparms As ReportParameters, ByRef rds As DataSet)
    Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters)
    ''' <summary>
    ''' Because sql is a ByRef String, any value the implementation assigns replaces the caller's
    ''' string.
    ''' </summary>
    Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters, ByRef sql As String)
    Sub Make(ByVal dr As DataRow, ByRef rparms As ReportParameters, ByRef rds As DataSet)
    Sub Make(ByVal dr As DataRow, ByRef rp As ReportParameters, ByRef rsim As SimulationManager)

End Interface
