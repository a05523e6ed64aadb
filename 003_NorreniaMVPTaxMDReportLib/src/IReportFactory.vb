Imports System.Data.OracleClient

''' <summary>
''' Supplies the Oracle connection that report data is read through.
''' </summary>
Public Interface IReportFactory

    ReadOnly Property DataConnection() As OracleClient.OracleConnection

End Interface
