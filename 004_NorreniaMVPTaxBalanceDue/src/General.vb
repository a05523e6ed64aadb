' Holds shared Oracle data-access and numeric helpers. One connection, one command and one data
' adapter live in module fields and are reused by the query, execute and persist routines, so each
' call overwrites the previous call's command settings. getDataTable reopens a closed connection
' from mvarConStr and returns Nothing on failure, while execNonSelect and persistTable pass errors
' to the caller. The date helpers build Oracle TO_DATE fragments for SQL text, and doTheMath
' applies a percentage with rounding to cents.
Imports System.Data.OracleClient

Module General

    ''' <summary>
    ''' Shared by getDataTable and execNonSelect; each call replaces its CommandText and Connection.
    ''' </summary>
    Private moCMD As OracleCommand = New OracleCommand
    ''' <summary>
    ''' GetDataAdapter sets its SelectCommand and returns this same instance.
    ''' </summary>
    Private mDataAdapter As New OracleDataAdapter

    Public mvarCon As OracleConnection
    Public mvarConStr As String
    Public gsUserId As String

    Public dsTaxTables As New DataSet

    Public Function getDataTable(ByVal sTableName As String, ByVal sSqlString As String) As DataTable

        Dim oDTable As New DataTable(sTableName)

        moCMD.CommandText = sSqlString
        moCMD.Connection = mvarCon
        mDataAdapter.SelectCommand = moCMD

        Try
            If mvarCon.State <> ConnectionState.Open Then
                mvarCon = New OracleConnection(mvarConStr)
                mvarCon.Open()
            End If
            mDataAdapter.Fill(oDTable)
            getDataTable = oDTable

        Catch Ex As Exception
            ' Any failure, including opening the connection, yields Nothing, so callers must check
            ' before reading rows.
            getDataTable = Nothing
        End Try
    End Function

    Public Function parseTimeStamp(ByVal dtDate As Date) As String
        ' The invariant culture and 12-hour clock with AM/PM keep the text in line with the Oracle
        ' mask; hour 14 is written as 02 with PM.
        parseTimeStamp = " TO_DATE('" & dtDate.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "
    End Function

    Public Function Round(ByVal DecimalNumber As Decimal, ByVal DecimalPlaces As Integer) As Decimal
        ' Decimal rounding here is banker's rounding, so 2.345 to two places gives 2.34.
        Return System.Math.Round(DecimalNumber, DecimalPlaces)
    End Function

    Public Function parseDate(ByVal dtDate As Date) As String
        ' Gives the same text as parseTimeStamp, time of day included.
        parseDate = " TO_DATE('" & dtDate.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') "
    End Function

    Public Function getCurrentTimeStamp() As Date
        Dim sSql As String
        Dim oTDate As DataTable

        ' Reads the database clock. The local clock is used when the read fails or no row returns.
        sSql = "select Sysdate from Dual"
        oTDate = getDataTable("Sys", sSql)
        If Not oTDate Is Nothing AndAlso oTDate.Rows.Count > 0 Then
            getCurrentTimeStamp = CDate(oTDate.Rows(0).Item(0))
        Else
            getCurrentTimeStamp = Now
        End If

    End Function

    Function effTaxYearByTaxYear(ByVal iTaxYear As Integer, ByRef lEffTaxYear As Integer) As Boolean

        ' Appends 99999 to the year, so year Y becomes Y followed by five nines; a year above
        ' 21474 overflows Integer and throws. The result is always True.
        lEffTaxYear = (iTaxYear * 100000) + 99999
        effTaxYearByTaxYear = True

    End Function
    Public Function getStoredProc(ByVal sStoreName As String) As OracleCommand

        ' Returns a fresh command on the current connection; the caller adds parameters and opens
        ' the connection.
        getStoredProc = New OracleCommand

        getStoredProc.CommandText = sStoreName
        getStoredProc.Connection = mvarCon
        getStoredProc.CommandType = CommandType.StoredProcedure

    End Function

    Public Function execNonSelect(ByVal sSqlString As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        execNonSelect = False

        moCMD.CommandText = sSqlString
        moCMD.Connection = mvarCon
        Try
            If mvarCon.State <> ConnectionState.Open Then mvarCon.Open()
            ' Zero affected rows gives False, and any other count gives True.
            execNonSelect = CBool(moCMD.ExecuteNonQuery())
        Catch
            Throw
        End Try
    End Function

    Public Function GetDataAdapter(ByVal vSQL As String) As OracleDataAdapter

        Dim SQLCmd As OracleCommand = New OracleCommand(vSQL, mvarCon)
        mDataAdapter.SelectCommand = SQLCmd

        Return mDataAdapter

    End Function

    Public Sub persistTable(ByVal sTableName As String, ByVal oDTable As DataTable)
        Dim sSql As String
        Dim oNewTbl As DataTable
        Dim vComm As OracleCommandBuilder

        Try
            sSql = "Select * from  " & sTableName
            oNewTbl = New DataTable
            mDataAdapter = GetDataAdapter(sSql)
            ' The builder derives INSERT, UPDATE and DELETE commands from the SELECT.
            vComm = New OracleCommandBuilder(mDataAdapter)
            mDataAdapter.FillSchema(oNewTbl, SchemaType.Source)
            ' Row states in oDTable decide which rows are inserted, changed or deleted in
            ' sTableName.
            mDataAdapter.Update(oDTable)
            sSql = ""
        Catch
            Throw
        End Try

        ' A rethrown error skips these disposals.
        vComm.Dispose()
        oNewTbl.Dispose()

    End Sub

    Public Function doTheMath(ByVal Num1 As Decimal, ByVal num2 As Decimal) As Decimal

        Dim dResult As Decimal
        Dim dSaveresult As Decimal
        Dim dTemp As Decimal

        ' With Num1 100 and num2 1.225, the product is 1.225. Banker's rounding gives 1.22,
        ' leaving a difference of 0.005 above the threshold, so 1.23 is returned and midpoints
        ' round up.
        dResult = Decimal.Round(Num1 * num2 * 0.01D, 2)
        dSaveresult = Num1 * num2 * 0.01D
        dTemp = dSaveresult - dResult
        If dTemp > 0.00499999D Then
            doTheMath = dResult + 0.01D
        Else
            doTheMath = dResult
        End If

    End Function

End Module
