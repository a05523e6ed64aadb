Option Strict Off
Option Explicit On

Imports System.text
Imports System.Math
Imports System
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports Norrenia.MVPTax.MD.PS
Imports System.Data


Partial Public Class Tran
    Inherits baseTran

    ' **********************************************************************************
    '''<Summary>
    ''' Gets Current Tax Detail Line records
    ''' then fills the table structure and data
    '''</Summary>
    '''
    ''' <param name="odtDataTable">out> Datatable by reference</param>
    ''' <param name="sTblName">in> Datatable Name</param>
    ''' <param name="dtEffdate">in> Effective Date</param>
    ''' <param name="lEffYear">Integer> Effective tax year</param>
    ''' <param name="lErrNo">out> Stores the error Number
    ''' If an error Occurs in the function</param>
    ''' <param name="sErrDescr">out> Stores the error Description
    ''' If an error Occurs in the function</param>
    '''
    ''' <returns>
    '''True : If successful in retrieving the records
    '''False : If any problem in retrieving the records  
    ''' </returns>
    '''
    ''' <purpose>
    ''' Retrieves Current Tax Detail Line records from Data Server
    ''' and fills a datatable for further processing.
    ''' </purpose>
    ''' *****************************************************************************
    Public Overloads Function taxDetTaxDetLine( _
                   ByVal iPropertyId As Integer, _
                   ByVal iTaxYear As Integer, _
                   ByRef odtDataTable As DataTable, _
                   ByVal sTblName As String, _
                   ByVal dtEffdate As Date, _
                   ByVal lEffYear As Integer, _
                   Optional ByRef lErrNo As Integer = 0, _
                   Optional ByRef sErrDescr As String = "" _
                   ) As Boolean

        Dim sSQL As String
        Dim bRetVal As Boolean = False

        ' Only line columns are returned. The header table is joined just to filter by property,
        ' tax year, date and status.
        sSQL = " SELECT T_TAXDETAILLINE.* from T_TAXDETAIL, T_TAXDETAILLINE"
        sSQL = sSQL & " WHERE T_TAXDETAIL.MTAXDETAILID = T_TAXDETAILLINE.MTAXDETAILID"
        ' BETWEEN includes both ends, so a row whose window begins or ends on dtEffdate is
        ' included. The text from parseTimeStamp is placed straight into the statement, so it must
        ' be a valid SQL date expression.
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffdate) & _
        " BETWEEN T_TAXDETAIL.mbegEffDate " & _
        " AND T_TAXDETAIL.mendEffDate) " & _
        " AND T_TAXDETAIL.meffstatus = 'A' "
        ' The line needs its own active window as well. A line that was ended while its header
        ' stays current is left out.
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffdate) & _
        " BETWEEN T_TAXDETAILLINE.MBEGEFFDATE " & _
        " AND T_TAXDETAILLINE.MENDEFFDATE) " & _
        " AND T_TAXDETAILLINE.meffstatus = 'A'"
        sSQL = sSQL & " AND T_TAXDETAIL.MPROPERTYID" & _
            " = " & iPropertyId
        ' The tax year is matched on the header, not on the line.
        sSQL = sSQL & " AND  " & "T_TAXDETAIL" & "." & "MTAXYEAR" & _
            " = " & iTaxYear
        ' The statement is logged before it runs, so it is recorded even when the fill fails.
        TransactionLog.logSQLStatement("test", Now, "taxDetTaxDetLine", sSQL, 0, "")

        ' False means the fill did not succeed. An empty result still returns True, as long as
        ' execFillDataTable reports success.
        If moPersist.execFillDataTable(sTblName, odtDataTable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal

    End Function

    ' Gets the IVR reference number for a property and tax year
    Public Function getIVRReference(ByVal iPropertyId As Integer, _
                                    ByVal iTaxYear As Integer) As String
        Dim sRefNo As String
        Dim sReturn As String
        Dim oParams(3, 4) As Object

        sReturn = ""
        sRefNo = String.Empty

        oParams(0, 0) = "p_year"
        ' The tax year is sent as a VarChar of up to 5 characters, not as an Int.
        oParams(0, 1) = SqlDbType.VarChar
        oParams(0, 2) = 5
        oParams(0, 3) = ParameterDirection.Input
        oParams(0, 4) = iTaxYear

        oParams(1, 0) = "p_propertyid"
        oParams(1, 1) = SqlDbType.Int
        oParams(1, 2) = 10
        oParams(1, 3) = ParameterDirection.Input
        oParams(1, 4) = iPropertyId

        oParams(2, 0) = "v_return"
        oParams(2, 1) = SqlDbType.VarChar
        ' The output parameter holds up to 13 characters. The value in slot 4 only seeds the
        ' output before the call.
        oParams(2, 2) = 13
        oParams(2, 3) = ParameterDirection.Output
        oParams(2, 4) = sReturn

        ' This text is only written to the log. The procedure call below gets its values through
        ' oParams, not through this string.
        Dim sSQL As String = "Execute FN_IVRREFNUMBER @p_year = " & iTaxYear & " @p_propertyid=" & iPropertyId
        TransactionLog.logSQLStatement("test", Now, "getIVRReference", sSQL, 0, "")

        ' Three parameter rows are passed, rows 0 to 2 of oParams. The reference comes back in the
        ' value slot of the output row once the call returns.
        If moPersist.execStoredProcNew("FN_IVRREFNUMBER", oParams, 3, 0, "") Then
            sRefNo = oParams(2, 4).ToString()
        End If

        ' Returns String.Empty when the procedure call does not succeed.
        Return sRefNo
    End Function

    ' **********************************************************************************
    '''<Summary>
    ''' Get all the a/r tax basis record into a table
    ''' and fills the table structure and data
    '''</Summary>
    '''
    ''' <param name="odtDataTable">out> Datatable by reference</param>
    ''' <param name="sTblName">in> Datatable Name</param>
    ''' <param name="dtEffdate">in> Effective Date</param>
    ''' <param name="lEffYear">Integer> Effective tax year</param>
    ''' <param name="lErrNo">out> Stores the error Number
    ''' If an error Occurs in the function</param>
    ''' <param name="sErrDescr">out> Stores the error Description
    ''' If an error Occurs in the function</param>
    '''
    ''' <returns>
    '''True : If successful in retrieving the records
    '''False : If any problem in retrieving the records  
    ''' </returns>
    '''
    ''' <purpose>
    ''' Get all the a/r tax basis record into a table
    ''' and fills the table structure and data for further processing.
    ''' </purpose>
    ''' *****************************************************************************
    Public Function GetAllARTaxBasis( _
                   ByRef odtDataTable As DataTable, _
                   ByVal sTblName As String, _
                   ByVal dtEffdate As Date, _
                   ByVal lEffYear As Integer, _
                   Optional ByRef lErrNo As Integer = 0, _
                   Optional ByRef sErrDescr As String = "" _
                   ) As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String
        sSQL = "SELECT t_s.mbegeffdate, t_s.mendeffdate, t_p.mbegtaxyear, t_p.mendtaxyear, "
        sSQL = sSQL & "t_s.mtaxyear, t_s.meffstatus, t_s.mhome_indicator, t_s.mtype_exempt,t_s.mstate_basis,"
        sSQL = sSQL & " t_p.mpropertyid, mtaxyear,"
        sSQL = sSQL & "t_s.mcity_basis, t_p.meffstatus, t_p.MPROPERTYTYPE FROM t_sdat_real_arvalues t_s, t_property t_p "
        ' Rows for all properties come back, because there is no property filter. The value row is
        ' picked by effective date, and the property row by lEffYear within its tax-year range.
        sSQL = sSQL & " WHERE (t_s.mpropertyid = t_p.mpropertyid)and (" & Parser.parseTimeStamp(dtEffdate) & " between t_s.mbegeffdate "
        sSQL = sSQL & "and t_s.mendeffdate) and (t_s.meffstatus = 'A')and (" & lEffYear & " between t_p.mbegtaxyear "
        sSQL = sSQL & " and t_p.mendtaxyear) and t_p.meffstatus = 'A' "

        TransactionLog.logSQLStatement("test", Now, "GetAllARTaxBasis", sSQL, 0, "")

        If moPersist.execFillDataTable(sTblName, odtDataTable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal

    End Function

    ' **********************************************************************************
    '''<Summary>
    ''' Gets All Credit Records
    ''' fills a table
    '''</Summary>
    '''
    ''' <param name="odtDataTable">out> Datatable by reference</param>
    ''' <param name="sTblName">in> Datatable Name</param>
    ''' <param name="dtEffdate">in> Effective Date</param>
    ''' <param name="lEffYear">Integer> Effective tax year</param>
    ''' <param name="lErrNo">out> Stores the error Number
    ''' If an error Occurs in the function</param>
    ''' <param name="sErrDescr">out> Stores the error Description
    ''' If an error Occurs in the function</param>
    '''
    ''' <returns>
    '''True : If successful in retrieving the records
    '''False : If any problem in retrieving the records  
    ''' </returns>
    '''
    ''' <purpose>
    ''' Get all credit record
    ''' and fill a table with result set information for further processing.
    ''' </purpose>
    ''' *****************************************************************************
    Public Function GetAllCreditsForProperty( _
                  ByRef odtDataTable As DataTable, _
                  ByVal sTblName As String, _
                  ByVal dtEffdate As Date, _
                  ByVal lEffYear As Integer, _
                  Optional ByRef lErrNo As Integer = 0, _
                  Optional ByRef sErrDescr As String = "" _
                  ) As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String

        ' There is no property filter. Active assessments for every property are returned, each
        ' with MPROPERTYID.
        sSQL = " SELECT t_f.mFundID,T_S.MSPECIALASSESSMENTID, T_S.MTAXYEAR,T_S.MPROPERTYID, " & _
                 "T_S.MTAXSETDETAILSID, T_S.MOVERRIDERATE,"
        sSQL = sSQL & " T_S.MMULTIPLIER, T_S.MPART_CR_CODE, T_S.MBILLTYPE, MSBTAXABLE, MFILEINDICATOR," & _
                 "t_F.mfundtype FROM t_specialassessment t_s, "
        sSQL = sSQL & " t_taxsetdetails t_t, t_fundprofile t_f WHERE (t_s.mtaxsetdetailsid = "
        sSQL = sSQL & " t_t.mtaxsetdetailsid) AND (t_t.mfundprofileid = t_f.mfundprofileid)"
        ' Each of the three joined tables has its own check. The assessment is checked by
        ' effective date, and the tax set details and fund profile by lEffYear within their
        ' tax-year ranges. A row needs all three to be active.
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffdate) & " between " & _
                 "T_S.mbegeffdate and T_S.mendeffdate) and (T_S.Meffstatus = 'A') AND"
        sSQL = sSQL & " (" & lEffYear & " between T_T.mbegtaxyear and T_T.mendtaxyear) and (" & _
                 "T_T.Meffstatus = 'A') AND"
        sSQL = sSQL & " (" & lEffYear & " between T_F.mbegtaxyear and T_F.mendtaxyear) and " & _
                  "(T_F.Meffstatus = 'A')"
        TransactionLog.logSQLStatement("test", Now, "GetAllCreditsForProperty", sSQL, 0, "")
        If moPersist.execFillDataTable(sTblName, odtDataTable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function

    ' **********************************************************************************
    '''<Summary>
    ''' Gets all bill setup information for a point in time
    '''</Summary>
    ''' <param name="dtEffDate">in> Effective Date</param>
    ''' <param name="dttable">in>Datatable</param>
    ''' <param name="lErrNo">out> Stores the error Number
    ''' If an error Occurs in the function</param>
    ''' <param name="sErrDescr">out> Stores the error Description
    ''' If an error Occurs in the function</param>
    ''' <returns>
    '''True : If successful in retrieving the records
    '''False : If any problem in retrieving the records
    ''' </returns>
    '''
    ''' <purpose>
    ''' Get all bill setup information
    ''' </purpose>
    ''' ***************************************************************************
    Public Function getAllBillSetupInfo(ByVal dtEffDate As Date, ByRef sData(,) As String, _
                                        ByRef dttable As DataTable, _
                                     Optional ByRef lErrNo As Integer = 0, _
                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & " TB.MTAXBILLPRINTSETUPID, TB.MBEGEFFDATE, TB.MCHANGETIMESTAMP, " & _
        "TB.MUSERID, TB.meffStatus, TB.MENDEFFDATE, TB.MBEGTAXYEAR,TB.MENDTAXYEAR, "
        sSQL = sSQL & " MBILLTYPE,MNOTIFICAIONTYPE, "
        sSQL = sSQL & " MBOXNUMBER,MBOXTEXT,MLABELTEXT"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TAXBILLPRINTSETUP TB "
        sSQL = sSQL & " Where "

        ' Every active setup row in force on dtEffDate is returned, across all tax years and bill
        ' types.
        sSQL = sSQL & "(TB.meffStatus = 'A')"
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN TB.mbegEffDate AND TB.mendEffDate)"

        TransactionLog.logSQLStatement("test", Now, "getAllBillSetupInfo", sSQL, 0, "")

        ' The DataTable is always named T_TAXBILLPRINTSETUP, whatever the caller passes.
        If moPersist.execFillDataTable("T_TAXBILLPRINTSETUP", dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function
    Public Function getAllBillSetupInfoByID(ByVal SetupID As Integer, ByVal dtEffDate As Date, ByRef sData(,) As String, _
                                      ByRef dttable As DataTable, _
                                   Optional ByRef lErrNo As Integer = 0, _
                                   Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & " TB.MTAXBILLPRINTSETUPID, TB.MBEGEFFDATE, TB.MCHANGETIMESTAMP, " & _
        "TB.MUSERID, TB.meffStatus, TB.MENDEFFDATE, TB.MBEGTAXYEAR,TB.MENDTAXYEAR,TS1.mdescr as MDBILLTYPE,"
        sSQL = sSQL + " TS2.mdescr as MDNOTIFICATIONTYPE,MBILLTYPE,MNOTIFICAIONTYPE, "
        sSQL = sSQL & " MBOXNUMBER,MBOXTEXT,MLABELTEXT"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TAXBILLPRINTSETUP TB , T_SysType TS1 ,T_SysType TS2"
        sSQL = sSQL & " Where "

        sSQL = sSQL & "(TB.meffStatus = 'A')"
        ' T_SysType is joined twice to supply descriptions: category 9930 for the bill type and
        ' 9950 for the notification type. These are inner joins, so a setup row with no matching
        ' type in either category is dropped.
        sSQL = sSQL & " AND (TB.MBILLTYPE = TS1.MSYSTYPEID and TS1.MSYSTYPECATEGORYID = 9930)"
        sSQL = sSQL & " AND (TB.MNOTIFICAIONTYPE = TS2.MSYSTYPEID and TS2.MSYSTYPECATEGORYID = 9950)"
        sSQL = sSQL & " AND (TB.MTAXBILLPRINTSETUPID=" & SetupID & ")"
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN TB.mbegEffDate AND TB.mendEffDate)"

        TransactionLog.logSQLStatement("test", Now, "getAllBillSetupInfoByID", sSQL, 0, "")


        If moPersist.execFillDataTable("T_TAXBILLPRINTSETUP", dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal

    End Function

    Public Function getBillSetupSeqNo(ByVal iSeqNo As Integer, ByRef dttable As DataTable, _
                                     ByVal dtEffDate As Date, _
                                     Optional ByRef lErrNo As Integer = 0, _
                                     Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & " * "
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_TAXBILLPRINTSETUP "
        sSQL = sSQL & " Where "

        ' Only box number, status and date select rows. Several rows can match, one per bill or
        ' notification type that uses the box.
        sSQL = sSQL & " MBOXNUMBER=" & iSeqNo & " AND  MEFFSTATUS ='A'"
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffDate)
        sSQL = sSQL & " BETWEEN mbegEffDate AND mendEffDate)"

        TransactionLog.logSQLStatement("test", Now, "getBillSetupSeqNo", sSQL, 0, "")

        If moPersist.execFillDataTable("T_TAXBILLPRINTSETUP", dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function
    Public Function propertyInfoById( _
                                      ByRef lPropertyId As Integer, _
                                      ByRef lEffTaxYear As Integer, _
                                      ByRef dtData As DataTable, _
                                      ByVal sTblName As String, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "" _
                                    ) As Boolean
        Dim sSQL As String
        Dim bRetValue As Boolean = False

        sSQL = " Select "
        sSQL = sSQL & "mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpropertyType,"
        sSQL = sSQL & " mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship,"
        sSQL = sSQL & " muserId, meffStatus, mchangeTimeStamp, mdeededOwnerId, mCAMAID, mMANUFID, msubType"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_Property"
        sSQL = sSQL & " Where "
        ' The row is chosen by tax-year range and status only. The effective-date columns are
        ' returned but never filtered on, so more than one row can come back if ranges overlap.
        sSQL = sSQL & "(mpropertyId  = " & lPropertyId & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND ("
        sSQL = sSQL & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear)"

        TransactionLog.logSQLStatement("test", Now(), "propertyInfoById", sSQL, 0, "")
        If moPersist.execFillDataTable(sTblName, dtData, sSQL, Nothing) Then bRetValue = True

        Return bRetValue

    End Function

    ' **********************************************************************************
    '''<Summary>
    ''' Get all the Personal Property tax basis record into a table
    ''' and fills the table structure and data
    '''
    ''' Sort Order:  None
    '''</Summary>
    '''
    ''' <param name="odtDataTable">out> Datatable by reference</param>
    ''' <param name="sTblName">in> Datatable Name</param>
    ''' <param name="dtEffdate">in> Effective Date</param>
    ''' <param name="lErrNo">out> Stores the error Number
    ''' If an error Occurs in the function</param>
    ''' <param name="sErrDescr">out> Stores the error Description
    ''' If an error Occurs in the function</param>
    '''
    ''' <returns>
    '''True : If successful in retrieving the records
    '''False : If any problem in retrieving the records  
    ''' </returns>
    '''
    ''' <purpose>
    ''' Get all the Personal Property tax basis record into a table
    ''' and fills the table structure and data for further processing.
    ''' </purpose>
    ''' *****************************************************************************
    Public Function GetPersonalTaxBasis( _
                   ByVal iPropertyId As Integer, _
                   ByVal iTaxYear As Integer, _
                   ByRef odtDataTable As DataTable, _
                   ByVal sTblName As String, _
                   ByVal dtEffdate As Date, _
                   Optional ByRef lErrNo As Integer = 0, _
                   Optional ByRef sErrDescr As String = "" _
                   ) As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String
        ' DISTINCT drops rows that are identical in every selected column.
        sSQL = "SELECT distinct MSDATPERSID, MPROPERTYID, MTAXYEAR, MEFFSTATUS, " & _
                 " MPPND_BASE_MD,MPPND_BASE_CITY, "
        ' mhome_indicator and MPROPERTYTYPE are fixed literals here. The real-property basis query
        ' reads columns of the same names from its tables, so both results carry them.
        sSQL = sSQL & " 'N' " & "mhome_indicator" & ", " & "'801'" & " " & "MPROPERTYTYPE" & "," & _
                 "MPPND_TRANS_CODE, "
        sSQL = sSQL & " MPPND_BASE_ADJ_MD,MPPND_BASE_ADJ_CITY, MPPND_REF_PAGE, " & _
                 "MPPND_REF_XTRACT"
        sSQL = sSQL & " FROM T_PERSONALPROPERTY WHERE " & "mpropertyid" & " = " & _
                  iPropertyId
        sSQL = sSQL & " and (" & Parser.parseTimeStamp(dtEffdate) & " between " & _
                 "mbegeffdate "
        sSQL = sSQL & " and mendeffdate)" & _
                 " and (meffstatus = 'A') " & _
                 "and MREC_VALIDITY = 'A'"
        sSQL = sSQL & " and mtaxyear = " & iTaxYear

        TransactionLog.logSQLStatement("test", Now, "GetPersonalTaxBasis", sSQL, 0, "")
        If moPersist.execFillDataTable(sTblName, odtDataTable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal

    End Function

    'get TaxDetailLine record by PropertyID & TaxYear
    Public Function getTaxDetLnByPropIdTxYr(ByVal iPropertyId As Integer, _
                                          ByVal iTaxYear As Integer, _
                                          ByVal dtEffDate As Date, ByRef dttable As DataTable, _
                                          Optional ByRef lErrNo As Integer = 0, _
                                          Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String
        sSQL = " Select "
        sSQL = sSQL & " * FROM T_TAXDETAILLINE where "
        ' The property and year are read from the line table's own columns, with no join to
        ' T_TAXDETAIL. Header status and dates play no part here.
        sSQL = sSQL & "(mpropertyId  = " & iPropertyId & ")"
        sSQL = sSQL & " AND (MTAXYEAR  = " & iTaxYear & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " and " & Parser.parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"
        TransactionLog.logSQLStatement("test", Now, "getTaxDetLnByPropIdTxYr", sSQL, 0, "")

        If moPersist.execFillDataTable("TaxDetailLine", dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function

    '  get TaxDetail and Tax Detail Line records for revise bill
    Public Function getTaxDetailReviseBill(ByVal iPropertyId As Integer, _
                                          ByVal iTaxYear As Integer, _
                                          ByVal iBillType As Integer, _
                                     ByVal dtEffDate As Date, ByRef dtTaxDet As DataTable, _
                                     ByRef dtTaxDetLn As DataTable, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String
        Dim sSQL1 As String

        sSQL = " Select  * FROM T_TAXDETAIL where "
        sSQL = sSQL & "( mpropertyId  = " & iPropertyId & ")"
        sSQL = sSQL & " AND (MTAXYEAR  = " & iTaxYear & ")"

        ' The line statement joins back to T_TAXDETAIL so it is filtered on the header's property,
        ' year, bill type and status, not on columns of the line table.
        sSQL1 = " Select  T_TAXDETAILLine.* FROM T_TAXDETAILLine, T_TAXDETAIL where "
        sSQL1 = sSQL1 & "( T_TAXDETAILLine.mTaxDetailId  =  T_TAXDETAIL.mTaxDetailId )"
        sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.mpropertyId  = " & iPropertyId & ")"
        sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.MTAXYEAR  = " & iTaxYear & ")"


        ' Bill types 15600, 15601 and 15602 each also match one paired type (15604, 15605 and
        ' 15606). Any other type matches only itself. The same branch extends both statements so
        ' the lines always follow the header filter.
        If iBillType = 15600 Then
            ' The OR pair is wrapped in parentheses. Without them the OR would escape the property
            ' and tax-year conditions and pull in rows of the paired type for every property.
            sSQL = sSQL & " AND ( MBILLTYPE  = " & iBillType
            sSQL = sSQL & " OR  MBILLTYPE  = " & 15604 & ")"
            sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.MBILLTYPE  = " & iBillType
            sSQL1 = sSQL1 & " OR  T_TAXDETAIL.MBILLTYPE  = " & 15604 & ")"
        ElseIf iBillType = 15601 Then
            sSQL = sSQL & " AND (MBILLTYPE  = " & iBillType
            sSQL = sSQL & " OR MBILLTYPE  = " & 15605 & ")"
            sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.MBILLTYPE  = " & iBillType
            sSQL1 = sSQL1 & " OR  T_TAXDETAIL.MBILLTYPE  = " & 15605 & ")"
        ElseIf iBillType = 15602 Then
            sSQL = sSQL & " AND (MBILLTYPE  = " & iBillType
            sSQL = sSQL & " OR MBILLTYPE  = " & 15606 & ")"
            sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.MBILLTYPE  = " & iBillType
            sSQL1 = sSQL1 & " OR  T_TAXDETAIL.MBILLTYPE  = " & 15606 & ")"
        Else
            sSQL = sSQL & " AND (MBILLTYPE  = " & iBillType & ")"
            sSQL1 = sSQL1 & " AND ( T_TAXDETAIL.MBILLTYPE  = " & iBillType & ")"
        End If

        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " AND " & Parser.parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"

        sSQL1 = sSQL1 & " AND (T_TAXDETAIL.meffStatus = 'A')"
        sSQL1 = sSQL1 & " AND " & Parser.parseTimeStamp(dtEffDate) & " between T_TAXDETAIL.mbegeffdate and T_TAXDETAIL.mendeffdate"

        ' Header and line each need their own active status and date window. A line is returned
        ' only when both are in force on dtEffDate.
        sSQL1 = sSQL1 & " AND (T_TAXDETAILLine.meffStatus = 'A')"
        sSQL1 = sSQL1 & " AND " & Parser.parseTimeStamp(dtEffDate) & " between T_TAXDETAILLine.mbegeffdate and T_TAXDETAILLine.mendeffdate"

        TransactionLog.logSQLStatement("test", Now, "getTaxDetailReviseBill", sSQL, 0, "")
        TransactionLog.logSQLStatement("test", Now, "getTaxDetailReviseBill", sSQL1, 0, "")

        ' Lines are read only after the header fill succeeds. If the header fill fails, dtTaxDetLn
        ' is not touched and the method returns False.
        If moPersist.execFillDataTable("TaxDetail", dtTaxDet, sSQL, Nothing) Then
            If moPersist.execFillDataTable("TaxDetailLine", dtTaxDetLn, sSQL1, Nothing) Then bRetVal = True
        End If

        Return bRetVal

    End Function

    '  get TaxDetail record by PropertyID & TaxYear & Billtype
    Public Function getTaxDetByPropIdTxYrBillTy(ByVal iPropertyId As Integer, _
                                        ByVal iTaxYear As Integer, _
                                        ByVal iBillType As Integer, _
                              ByVal dtEffDate As Date, ByRef dttable As DataTable, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String
        sSQL = " Select "
        sSQL = sSQL & " * FROM T_TAXDETAIL where "
        sSQL = sSQL & "(mpropertyId  = " & iPropertyId & ")"
        sSQL = sSQL & " AND (MTAXYEAR  = " & iTaxYear & ")"
        ' The bill type must match exactly. Unlike the revise-bill query, paired types are not
        ' added.
        sSQL = sSQL & " AND (MBILLTYPE  = " & iBillType & ")"
        sSQL = sSQL & " AND (meffStatus = 'A')"
        sSQL = sSQL & " and " & Parser.parseTimeStamp(dtEffDate) & " between mbegeffdate and mendeffdate"

        TransactionLog.logSQLStatement("test", Now, "getTaxDetByPropIdTxYrBillTy", sSQL, 0, "")

        ' The DataTable is always named tblTaxDet.
        If moPersist.execFillDataTable("tblTaxDet", dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function

    '  get PaymentDetail record by PropertyID & TaxYear
    Public Function getPaymentDetByPropTaxyear(ByVal iPropertyId As Integer, _
                                      ByVal iTaxYear As Integer, _
                                      ByVal dtEffDate As Date, ByRef dttable As DataTable, ByVal stblName As String, _
                                        Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean
        Dim bRetVal As Boolean = False
        Dim sSQL As String


        sSQL = " SELECT MPAYMENTDETAILID, T_PAYMENTDETAIL.MBEGEFFDATE, T_PAYMENTDETAIL.MENDEFFDATE, "
        sSQL = sSQL & " T_PAYMENTDETAIL.MUSERID, T_PAYMENTDETAIL.MEFFSTATUS, T_PAYMENTDETAIL.MCHANGETIMESTAMP, "
        sSQL = sSQL & " T_PAYMENTDETAIL.MAMOUNT, T_PAYMENTDETAIL.MTAXINTANDPENALTY, T_PAYMENTDETAIL.MPAYMENTID, "
        sSQL = sSQL & " T_PAYMENTDETAIL.MTAXDETAILLINEID, T_PAYMENTDETAIL.MPAYMENTAPPLIEDFOR, "
        sSQL = sSQL & " T_PAYMENTDETAIL.MERNDISCOUNT"
        sSQL = sSQL & " FROM T_PAYMENTDETAIL, T_PAYMENT"
        sSQL = sSQL & " WHERE T_PAYMENTDETAIL.MPAYMENTID = T_PAYMENT.MPAYMENTID"
        ' Property and tax year come from the T_PAYMENT header. Details are reached only through
        ' MPAYMENTID.
        sSQL = sSQL & " AND T_PAYMENT.mpropertyid =" & iPropertyId & " AND T_PAYMENT.mtaxyear = " & iTaxYear
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffDate) & " between "
        sSQL = sSQL & " T_PAYMENTDETAIL.MBEGEFFDATE and T_PAYMENTDETAIL.MENDEFFDATE ) and T_PAYMENTDETAIL.MEFFSTATUS ='A'"
        ' A detail is returned only while both it and its parent payment are active on dtEffDate.
        ' An ended payment hides all of its details.
        sSQL = sSQL & " AND (" & Parser.parseTimeStamp(dtEffDate) & " between "
        sSQL = sSQL & " T_PAYMENT.MBEGEFFDATE and T_PAYMENT.MENDEFFDATE ) and T_PAYMENT.MEFFSTATUS ='A'"

        TransactionLog.logSQLStatement("test", Now, "getPaymentDetByPropTaxyear", sSQL, 0, "")

        If moPersist.execFillDataTable(stblName, dttable, sSQL, Nothing) Then bRetVal = True

        Return bRetVal
    End Function

End Class
