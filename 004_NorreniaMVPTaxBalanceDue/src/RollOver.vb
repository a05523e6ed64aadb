' Rolls a tax year's tax values into new rows of T_Sdat_Real_arvalues. For positive current state
' or county assessment credits, it also adds T_specialAssessment rows. TaxRollOver drives the
' work: it opens the RollOverTax.TaxValues cursor, reads the current maximum ARValues id and loads
' the state and city rates through getRates. Then, for each cursor row, it fills a new row with
' moveValues and saves it at once. moveValues calls saveATC with the rates held in the fields, so
' getRates must run before any row is moved. The shared Connection, ConnString and UserId
' properties set module-level values, and the rows are stamped with that user id.
Imports System.Data.OracleClient

Public Class RollOver

    ''' <summary>
    ''' Empty until the first saveATC call. After that it holds the T_specialAssessment columns and
    ''' the rows saveATC adds.
    ''' </summary>
    Dim modtSplData As DataTable
    ''' <summary>
    ''' Last special assessment id handed out. It is seeded from the table maximum on the first
    ''' saveATC call and incremented in memory after that.
    ''' </summary>
    Dim miSpecialAssessmentId As Integer
    ''' <summary>
    ''' Last ARValues id handed out. TaxRollOver seeds it from the table maximum and adds one per
    ''' cursor row.
    ''' </summary>
    Dim miSDatARValuesId As Integer
    ''' <summary>
    ''' Percent rates filled by getRates: fund profile 10000 sets the state rate and 10100 the city
    ''' rate. moveValues divides them by 100.
    ''' </summary>
    Dim mdecStateRate As Decimal, mdecCityRate As Decimal

    Public Shared Property Connection() As OracleConnection
        Get
            Return mvarCon
        End Get
        Set(ByVal Value As OracleConnection)
            mvarCon = Value
        End Set
    End Property

    Public Shared Property ConnString() As String
        Get
            Return mvarConStr
        End Get
        Set(ByVal Value As String)
            mvarConStr = Value
        End Set
    End Property

    Public Shared WriteOnly Property UserId() As String
        Set(ByVal Value As String)
            gsUserId = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copies one cursor row into a new ARValues row and stamps it with the given id, the tax year,
    ''' the user and the present time. The AR land and improvement columns take the full cash value
    ''' columns, so both sets start equal. Returns nothing, and any failure is rethrown to the
    ''' caller.
    ''' </summary>
    Private Function moveValues(ByRef oRowTaxValues As OracleClient.OracleDataReader, ByVal iTaxYear As Integer, _
            ByRef oRowArValues As DataRow, ByVal iARValuesId As Integer, ByVal dtNow As Date) As Object
        Try
            oRowArValues.Item("MSDATREALARVALUESID") = iARValuesId
            oRowArValues.Item("MBEGEFFDATE") = Now
            ' The far-future end date leaves the valuation open-ended, the same as the end date
            ' saveATC writes.
            oRowArValues.Item("MENDEFFDATE") = "12/31/9999"
            oRowArValues.Item("MTAXYEAR") = iTaxYear
            oRowArValues.Item("MEFFSTATUS") = oRowTaxValues.Item("MEFFSTATUS")
            oRowArValues.Item("MUSERID") = gsUserId
            oRowArValues.Item("MCHANGETIMESTAMP") = Now
            oRowArValues.Item("MINTERFACECONTROLID") = oRowTaxValues.Item("MINTERFACECONTROLID")
            oRowArValues.Item("MROWNUMBER") = oRowTaxValues.Item("MROWNUMBER")
            oRowArValues.Item("MPROPERTYID") = oRowTaxValues.Item("MPROPERTYID")
            oRowArValues.Item("MSTATE_EXEMPT_ASSESSMENT") = oRowTaxValues.Item("MSTATE_EXEMPT_ASSESSMENT")
            oRowArValues.Item("MASSMT_CHANGE_REPORT") = oRowTaxValues.Item("MASSMT_CHANGE_REPORT")
            oRowArValues.Item("MCITY_EXEMPT_CLASS") = oRowTaxValues.Item("MCITY_EXEMPT_CLASS")
            oRowArValues.Item("MCITY_EXEMPT_ASSESSMENT") = oRowTaxValues.Item("MCITY_EXEMPT_ASSESSMENT")
            oRowArValues.Item("MSTATE_EXEMPT_CLASS") = oRowTaxValues.Item("MSTATE_EXEMPT_CLASS")
            oRowArValues.Item("MASSMT_LASTACTIVITY_DATE") = dtNow.Date
            oRowArValues.Item("MINPUTSOURCE") = oRowTaxValues.Item("MINPUTSOURCE")
            oRowArValues.Item("MHOME_INDICATOR") = oRowTaxValues.Item("MHOME_INDICATOR")
            oRowArValues.Item("MTYPE_EXEMPT") = oRowTaxValues.Item("MTYPE_EXEMPT")
            oRowArValues.Item("MEXEMPT_STATE_CODE") = oRowTaxValues.Item("MEXEMPT_STATE_CODE")
            oRowArValues.Item("MGROUP") = oRowTaxValues.Item("MGROUP")
            oRowArValues.Item("MINPUT_BATCH_NUMBER") = oRowTaxValues.Item("MINPUT_BATCH_NUMBER")
            oRowArValues.Item("MINPUT_TRAN_SNUMBER") = oRowTaxValues.Item("MINPUT_TRAN_SNUMBER")
            oRowArValues.Item("MLUC_GROUP") = oRowTaxValues.Item("MLUC_GROUP")
            oRowArValues.Item("MASSMT_CHANGE_REASON") = oRowTaxValues.Item("MASSMT_CHANGE_REASON")
            oRowArValues.Item("MASSESSORID") = oRowTaxValues.Item("MASSESSORID")
            oRowArValues.Item("MASSMT_CHANGE_NO") = oRowTaxValues.Item("MASSMT_CHANGE_NO")
            oRowArValues.Item("MZONE_CODE") = oRowTaxValues.Item("MZONE_CODE")
            oRowArValues.Item("MLANDUSE_CODE") = oRowTaxValues.Item("MLANDUSE_CODE")
            oRowArValues.Item("MSTATE_BASIS") = oRowTaxValues.Item("MSTATE_BASIS")
            oRowArValues.Item("MCITY_BASIS") = oRowTaxValues.Item("MCITY_BASIS")
            oRowArValues.Item("MCURR_TAXBASE") = oRowTaxValues.Item("MCURR_TAXBASE")
            oRowArValues.Item("MAR_LAND") = oRowTaxValues.Item("MCFCV_LAND")
            oRowArValues.Item("MAR_IMPR") = oRowTaxValues.Item("MCFCV_IMPR")
            oRowArValues.Item("MAR_LAND_EX") = oRowTaxValues.Item("MCFCV_LAND_EX")
            oRowArValues.Item("MAR_IMPR_EX") = oRowTaxValues.Item("MCFCV_IMPR_EX")
            oRowArValues.Item("MCFCV_LAND") = oRowTaxValues.Item("MCFCV_LAND")
            oRowArValues.Item("MCFCV_IMPR") = oRowTaxValues.Item("MCFCV_IMPR")
            oRowArValues.Item("MCFCV_LAND_EX") = oRowTaxValues.Item("MCFCV_LAND_EX")
            oRowArValues.Item("MCFCV_IMPR_EX") = oRowTaxValues.Item("MCFCV_IMPR_EX")
            oRowArValues.Item("MPRIOREXEMPTCNTYASSMT_928") = oRowTaxValues.Item("MPRIOREXEMPTCNTYASSMT_928")
            oRowArValues.Item("MPRIOREXEMPTSTASSMT_941") = oRowTaxValues.Item("MPRIOREXEMPTSTASSMT_941")
            oRowArValues.Item("MCIRCUITBREAKERASSMT_1037") = oRowTaxValues.Item("MCIRCUITBREAKERASSMT_1037")
            oRowArValues.Item("MCIRCUITBREAKERASSMT_1143") = oRowTaxValues.Item("MCIRCUITBREAKERASSMT_1143")
            oRowArValues.Item("MPRESTATEASSMTCR_1332") = oRowTaxValues.Item("MPRESTATEASSMTCR_1332")
            oRowArValues.Item("MCURRENTSTATEASSMTCR_1341") = oRowTaxValues.Item("MCURRENTSTATEASSMTCR_1341")
            ' A positive current state credit creates a special assessment under tax set details
            ' 109000, with a multiplier of credit times state rate over 100. For example, a credit
            ' of 2000 at rate 1.5 gives 2000 * 1.5 / 100 = 30. Zero or negative credits create
            ' nothing.
            If oRowArValues.Item("MCURRENTSTATEASSMTCR_1341") > 0 Then
                Dim dec As Decimal
                dec = (oRowArValues.Item("MCURRENTSTATEASSMTCR_1341") * mdecStateRate) / 100
                Call saveATC(109000, dec, oRowArValues.Item("MPROPERTYID"), oRowArValues.Item("MTAXYEAR"), dtNow)
            End If
            oRowArValues.Item("MPRECOUNTYASSMTCR_1350") = oRowTaxValues.Item("MPRECOUNTYASSMTCR_1350")
            oRowArValues.Item("MCURRENTCNTYASSMTCR_1359") = oRowTaxValues.Item("MCURRENTCNTYASSMTCR_1359")
            ' Same rule for the county credit, using the city rate and tax set details 108000.
            If oRowArValues.Item("MCURRENTCNTYASSMTCR_1359") > 0 Then
                Dim dec As Decimal
                dec = (oRowArValues.Item("MCURRENTCNTYASSMTCR_1359") * mdecCityRate) / 100
                Call saveATC(108000, dec, oRowArValues.Item("MPROPERTYID"), oRowArValues.Item("MTAXYEAR"), dtNow)
            End If
            oRowArValues.Item("MSTATEASSESSMENTCR_1666") = oRowTaxValues.Item("MSTATEASSESSMENTCR_1666")
            oRowArValues.Item("MCOUNTYASSESSMENTCR_1675") = oRowTaxValues.Item("MCOUNTYASSESSMENTCR_1675")
            oRowArValues.Item("MTOTALASSESSMENT_1019") = oRowTaxValues.Item("MTOTALASSESSMENT_1019")

            ' A new valuation starts with a blank reason code, zero adjustments and both ATC
            ' overrides set to N.
            oRowArValues.Item("MREASON_CODE") = " "
            oRowArValues.Item("MADJPRIORASSESSMENT_STATE") = 0
            oRowArValues.Item("MADJCURRENTASSESSMENT_STATE") = 0
            oRowArValues.Item("MADJPRIORASSESSMENT_CITY") = 0
            oRowArValues.Item("MADJCURRENTASSESSMENT_CITY") = 0
            oRowArValues.Item("MOVERRIDESTATEATCINDICATOR") = "N"
            oRowArValues.Item("MOVERRIDECITYATCINDICATOR") = "N"

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Adds one T_specialAssessment row for a property and year, carrying the given multiplier and
    ''' bill type 15600, and saves the table through persistTable. Any failure is rethrown.
    ''' </summary>
    Private Function saveATC(ByVal iTaxSetDetailsId As Integer, ByVal decMultiplier As Decimal, _
                    ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date) As Object
        Try
            ' The first call per instance reads the maximum id; a null maximum, meaning an empty
            ' table, starts numbering at 1. Later calls just add one to the last id handed out.
            If modtSplData Is Nothing Then
                Dim sql As String = "Select max(MSPECIALASSESSMENTID) from T_specialAssessment"
                modtSplData = getDataTable("Spl", sql)
                If modtSplData.Rows.Count > 0 Then
                    miSpecialAssessmentId = IIf(IsDBNull(modtSplData.Rows(0).Item(0)) = True, 0, modtSplData.Rows(0).Item(0)) + 1
                Else : miSpecialAssessmentId = 1
                End If
                ' The always-false filter returns no rows, only the column layout, so new rows can
                ' be built against it.
                sql = "Select * from T_specialAssessment where 1=2"
                modtSplData = getDataTable("Spl", sql)
            Else
                miSpecialAssessmentId = miSpecialAssessmentId + 1
            End If
            Dim oRow As DataRow
            oRow = modtSplData.NewRow
            oRow.Item("MSPECIALASSESSMENTID") = miSpecialAssessmentId
            oRow.Item("MBEGEFFDATE") = mvardtBegEffDate
            oRow.Item("MENDEFFDATE") = New Date(9999, 12, 31)
            ' Tax-year range in the same form getRates filters on: year Y becomes Y followed by
            ' 99999, and the end stays open at 999999999.
            oRow.Item("MBEGTAXYEAR") = iTaxYear & "99999"
            oRow.Item("MENDTAXYEAR") = "999999999"
            oRow.Item("MTAXSETDETAILSID") = iTaxSetDetailsId
            oRow.Item("MPROPERTYID") = iPropertyId
            oRow.Item("MMULTIPLIER") = decMultiplier
            oRow.Item("MOVERRIDERATE") = 0
            oRow.Item("MTAXYEAR") = iTaxYear
            oRow.Item("MUSERID") = gsUserId
            oRow.Item("MEFFSTATUS") = "A"
            oRow.Item("MCHANGETIMESTAMP") = oRow.Item("MBEGEFFDATE")
            oRow.Item("MPART_CR_CODE") = ""
            oRow.Item("MSBTAXABLE") = "N"
            oRow.Item("MBILLTYPE") = 15600S
            oRow.Item("MPART_CR_CODE") = " "
            modtSplData.Rows.Add(oRow)
            persistTable("T_specialAssessment", modtSplData)
        Catch
            Throw
        End Try
    End Function

    Private Function getRates(ByVal iTaxYear As Integer) As Object
        Try
            Dim dt As DataTable
            Dim sSql As String
            ' Selects active bill type 15600 tax set details whose year range holds the tax year
            ' followed by 99999, limited to fund profiles 10000 and 10100.
            sSql = "select * from t_taxsetdetails where  ( " & iTaxYear & _
                    "99999 between Mbegtaxyear and mendTaxYear) and (meffstatus = 'A') and mbilltype = " & _
                    15600 & " and (mfundprofileid = 10000 or mfundprofileid = 10100) order by mfundprofileid"
            dt = getDataTable("Rates", sSql)
            ' If either profile has no row, indexing the empty Select result throws, and the
            ' exception reaches the caller.
            mdecStateRate = dt.Select("mfundprofileid = 10000")(0).Item("MTAXRATE")
            mdecCityRate = dt.Select("mfundprofileid = 10100")(0).Item("MTAXRATE")
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the rollover for one tax year and reports progress through late-bound label and
    ''' progress bar objects; iTotalRows only feeds the label text. Returns True once the cursor is
    ''' exhausted, and a failure on any row is rethrown and stops the run.
    ''' </summary>
    Public Function TaxRollOver(ByVal iTaxYear As Integer, ByRef oObjLbl As Object, ByRef oObjPrg As Object, ByVal iTotalRows As Integer) As Boolean
        Dim iProgCount As Integer

        Dim oRowTaxValues As OracleClient.OracleDataReader
        Dim oCmdStoredProc As OracleClient.OracleCommand
        Dim oRowArValues As DataRow

        'Get the tax values to create valuations
        oCmdStoredProc = getStoredProc("RollOverTax.TaxValues")
        oCmdStoredProc.Parameters.Add("iTaxYear", OracleClient.OracleType.Number).Value = iTaxYear
        oCmdStoredProc.Parameters.Add("curTaxValues", OracleType.Cursor).Direction = ParameterDirection.Output
        oRowTaxValues = oCmdStoredProc.ExecuteReader

        Dim dtArValues As DataTable
        dtArValues = getDataTable("ArValues", "select max(MSDATREALARVALUESID) from T_Sdat_Real_arvalues")
        ' An empty table gives a null maximum, which is read as 0, so the first new row gets id 1.
        miSDatARValuesId = IIf(IsDBNull(dtArValues.Rows(0).Item(0)) = True, 0, dtArValues.Rows(0).Item(0))
        ' Schema-only query: the table gets the column layout with no rows.
        dtArValues = getDataTable("ArValues", "select * from T_Sdat_Real_arvalues where 1 =2")
        getRates(iTaxYear)

        While oRowTaxValues.Read
            Try
                ' Clearing the table and accepting changes leaves only the new row pending, so
                ' each save writes just the current row.
                dtArValues.Clear()
                dtArValues.AcceptChanges()
                oObjLbl.Text = "Processing " & iProgCount & " of " & iTotalRows
                oRowArValues = dtArValues.NewRow
                miSDatARValuesId = miSDatARValuesId + 1
                Call moveValues(oRowTaxValues, iTaxYear, oRowArValues, miSDatARValuesId, Now)
                dtArValues.Rows.Add(oRowArValues)

                persistTable("T_SDat_Real_ARValues", dtArValues)
                ' Failures while updating the progress bar are ignored, so they do not stop the
                ' rollover.
                Try
                    oObjPrg.Value = oObjPrg.Value + 1
                Catch ex As Exception
                End Try
            Catch
                Throw
            End Try
            ' The counter starts at 0, so the first row shows "Processing 0 of n", and after each
            ' row the label shows the plain count.
            iProgCount = iProgCount + 1
            oObjLbl.Text = iProgCount
        End While
        TaxRollOver = True

    End Function

End Class
