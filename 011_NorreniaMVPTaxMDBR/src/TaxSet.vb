Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.BR.BasBr

''' <summary>
''' Holds one tax set's details and wraps the data component's fetches for tax sets, schedules,
''' allocation rules, bills, payments, credits, tax basis, new construction, freeze dates and
''' phone-reference codes. Every fetch goes through BasBr.goTranConnect, and most of them send this
''' instance's EffDate and often EffYear, so those two act as the effective snapshot for the
''' queries.
''' </summary>
Public Class TaxSet

#Region "Declarations"
    ''' <summary>
    ''' Unset fields keep their type defaults: 0 for Integer and Decimal, Nothing for String and
    ''' Object, and Date.MinValue for Date.
    ''' </summary>
    Private mtaxSetId As Integer
    Private mTblTaxSetName As String
    Private mTblTaxSCheduleName As String
    Private mTblAllocationName As String
    ''' <summary>
    ''' Typed Object because it is handed straight to the data component by the tax set and
    ''' allocation fetches.
    ''' </summary>
    Private mDataSet As Object
    Private mPropertyId As Integer
    Private mTaxYear As Integer
    Private mEffYear As Integer
    Private mBillType As Integer
    Private mTypeofName As String
    Private mAmountPaid As Decimal
    Private mTaxAmount As Decimal
    Private mTaxInterestAmt As Decimal
    Private mDateofPaid As Date
    Private mTaxDueDate As Date
    Private mEffDate As Date
    Dim moErrorHandler As ErrorHandler
    ''' <summary>
    ''' The effective date sent by most fetches in this class. Until it is set it holds
    ''' Date.MinValue, and that value is what those fetches would send.
    ''' </summary>
    Public Property EffDate() As Date
        Get
            EffDate = mEffDate
        End Get
        Set(ByVal Value As Date)
            mEffDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The effective year sent along with EffDate by the fetches that take a year, among them the
    ''' tax set, allocation, AR, credit, construction and detail-line fetches. It is 0 until set.
    ''' </summary>
    Public Property EffYear() As Integer
        Get
            EffYear = mEffYear
        End Get
        Set(ByVal Value As Integer)
            mEffYear = Value
        End Set
    End Property

    Public Property TaxYear() As Integer
        Get
            TaxYear = mTaxYear
        End Get
        Set(ByVal Value As Integer)
            mTaxYear = Value
        End Set
    End Property
    Public Property TaxDueDate() As Date
        Get
            TaxDueDate = mTaxDueDate
        End Get
        Set(ByVal Value As Date)
            mTaxDueDate = Value
        End Set
    End Property
    Public Property DateofPaid() As Date
        Get
            DateofPaid = mDateofPaid
        End Get
        Set(ByVal Value As Date)
            mDateofPaid = Value
        End Set
    End Property
    Public Property TaxInterestAmt() As Decimal
        Get
            TaxInterestAmt = mTaxInterestAmt
        End Get
        Set(ByVal Value As Decimal)
            mTaxInterestAmt = Value
        End Set
    End Property
    Public Property TaxAmount() As Decimal
        Get
            TaxAmount = mTaxAmount
        End Get
        Set(ByVal Value As Decimal)
            mTaxAmount = Value
        End Set
    End Property
    Public Property AmountPaid() As Decimal
        Get
            AmountPaid = mAmountPaid
        End Get
        Set(ByVal Value As Decimal)
            mAmountPaid = Value
        End Set
    End Property
    Public Property BillType() As Integer
        Get
            BillType = mBillType
        End Get
        Set(ByVal Value As Integer)
            mBillType = Value
        End Set
    End Property
    Public Property TypeofName() As String
        Get
            TypeofName = mTypeofName
        End Get
        Set(ByVal value As String)
            mTypeofName = value
        End Set
    End Property


    Public Property PropertyId() As Integer
        Get
            PropertyId = mPropertyId
        End Get
        Set(ByVal Value As Integer)
            mPropertyId = Value
        End Set
    End Property

    Public Property taxSetId() As Integer
        Get
            taxSetId = mtaxSetId
        End Get
        Set(ByVal Value As Integer)
            mtaxSetId = Value
        End Set
    End Property
    Public Property TblTaxSetName() As String
        Get
            TblTaxSetName = mTblTaxSetName
        End Get
        Set(ByVal value As String)
            mTblTaxSetName = value
        End Set
    End Property
    Public Property TblTaxSCheduleName() As String
        '-----------------------------------------------------------------------------------
        ' Property:     psTBLTAXSCHEDULE
        ' Description:  Property of the table name of the Tax Schedule. Used in functions
        '               that need its get and set
        '-----------------------------------------------------------------------------------
        Get
            TblTaxSCheduleName = mTblTaxSCheduleName
        End Get
        Set(ByVal Value As String)
            mTblTaxSCheduleName = Value
        End Set
    End Property
    Public Property TblAllocationName() As String
        Get
            TblAllocationName = mTblAllocationName
        End Get
        Set(ByVal value As String)
            mTblAllocationName = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the object that getDataTaxSetDetails, getDataTaxScheduleDetails and
    ''' getDataAllocationRules pass to the data component. Reading it after one of those calls gives
    ''' whatever that call left in it.
    ''' </summary>
    Public Property DataSet() As Object
        Get
            DataSet = mDataSet
        End Get
        Set(ByVal Value As Object)
            mDataSet = Value
        End Set
    End Property
#End Region

#Region "Constants"
    Private Const msOBJECTNAME = "TaxSetDetails"
    Private msSearchCriteriaType As String
    Private Const msTAXFULLTYPE As String = "Paid in Full"
    Private Const msTAXSEMITYPE As String = "H"
    Private Const msTAXSEMIANUUAL1 = "S1"
    Private Const msTAXSEMIANNUAL2 = "S2"
    Private Const miPAIDOPEN As String = "O"
    Private Const miTAXSCHDESCANNUAL As String = "Annual"
    Private Const miTAXSCHDESCSEMIANNUAL1 As String = "Annual 1st Half"
    Private Const miTAXSCHDESCSEMIANNUAL2 As String = "Annual 2nd Half"
    Private Const miEVENTTYPE As String = "I"
#End Region

#Region "TaxSet Methods"
    ''' <summary>
    ''' Returns True only when the data component reports success. The request sends sTblName,
    ''' mDataSet, EffYear and EffDate. lErrNo and sErrDescr are passed only to setContext, not to
    ''' the fetch itself.
    ''' </summary>
    Public Function getDataTaxSetDetails(ByRef sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' /* ------------------------------------------------------------------------------------------------------------
        '   '* Function:    getDataTaxSetDetails(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* Description: Given a criteria (not yet known) , this function retrieves the Tax set whose attributes match those of the criteria.
        '   '* Parameters:  ByRef lErrNo As Integer, ByRef sErrDescr As String - common error processing logic
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getDataTaxSetDetails = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.TaxSetDetails(sTblName, mDataSet, mEffYear, mEffDate) = True Then
                getDataTaxSetDetails = True
            End If

        End With
        Exit Function
    End Function


    Public Function getDataTaxScheduleDetails(ByRef sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' /* ------------------------------------------------------------------------------------------------------------
        '   '* Function:    getDataTaxSetDetails(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* Description: Given a criteria (not yet known) , this function retrieves the Tax set whose attributes match those of the criteria.
        '   '* Parameters:  ByRef lErrNo As Integer, ByRef sErrDescr As String - common error processing logic
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getDataTaxScheduleDetails = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            ' This is the same TaxSetDetails request, with the same instance inputs, as
            ' getDataTaxSetDetails; only the caller's sTblName separates the two uses.
            If .tran.TaxSetDetails(sTblName, mDataSet, mEffYear, mEffDate) = True Then
                getDataTaxScheduleDetails = True
            End If

        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the same instance inputs as the tax set fetch, mDataSet, EffYear and
    ''' EffDate, so the allocation rules share DataSet with it.
    ''' </summary>
    Public Function getDataAllocationRules(ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' /* ------------------------------------------------------------------------------------------------------------
        '  '* Function:    getDataAllocationRules(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '  '* Description: Given a criteria (not yet known) , this function retrieves the Allocation rule sets whose attributes match those
        '                   of the criteria.
        '  '* Parameters:  ByRef lErrNo As Integer, ByRef sErrDescr As String - common error processing logic
        '  '* Returns:     True if successful, else False
        '  '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataAllocationRules"
        getDataAllocationRules = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.AllocationDetails(sTblName, mDataSet, mEffYear, mEffDate) = True Then
                getDataAllocationRules = True
            End If
        End With
        Exit Function
    End Function
    ''' <summary>
    ''' The property, tax year and bill type are taken as arguments, and the date sent is the
    ''' EffDate property. The error variables go to the data component, so a failed fetch can report
    ''' through them.
    ''' </summary>
    Public Function getSpecificBillTypeForSpecificYearTaxDetail(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getSpecificBillTypeForSpecificYearTaxDetail
        '   '* Description: Calls the database component to get specific bill type for a specific year

        '   '* Parameters:  iPropertyId
        '                   iTaxYear
        '                   iBillType
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */

        Const sFunctionName As String = "getDataTaxSetDetails"
        getSpecificBillTypeForSpecificYearTaxDetail = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.SpecificBillTypeForSpecificYearTaxDetail(iPropertyId, iTaxYear, iBillType, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getSpecificBillTypeForSpecificYearTaxDetail = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' The request is keyed like getSpecificBillTypeForSpecificYearTaxDetail and sends the same
    ''' EffDate property.
    ''' </summary>
    Public Function getSpecificBillTypeForSpecificYearTaxDetailLine(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getSpecificBillTypeForSpecificYearTaxDetailLine
        '   '* Description: Calls the database component to get specific bill type for a specific year

        '   '* Parameters:  iPropertyId
        '                   iTaxYear
        '                   iBillType
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */

        Const sFunctionName As String = "getDataTaxSetDetails"
        getSpecificBillTypeForSpecificYearTaxDetailLine = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.SpecificBillTypeForSpecificYearTaxDetailLine(iPropertyId, iTaxYear, iBillType, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getSpecificBillTypeForSpecificYearTaxDetailLine = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' The request is keyed by property, tax year and bill type, and the date sent is the EffDate
    ''' property.
    ''' </summary>
    Public Function getSpecificBillTypeForSpecificYearPayment(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getSpecificBillTypeForSpecificYearPayment
        '   '* Description: Calls the database component to get specific bill type for a specific year

        '   '* Parameters:  iPropertyId
        '                   iTaxYear
        '                   iBillType
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getSpecificBillTypeForSpecificYearPayment = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.SpecificBillTypeForSpecificYearPayment(iPropertyId, iTaxYear, iBillType, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getSpecificBillTypeForSpecificYearPayment = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' The request is keyed by property, tax year and bill type, and the date sent is the EffDate
    ''' property.
    ''' </summary>
    Public Function getSpecificBillTypeForSpecificYearPaymentDetail(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getSpecificBillTypeForSpecificYearPaymentDetail
        '   '* Description: Calls the database component to get specific bill type for a specific year

        '   '* Parameters:  iPropertyId
        '                   iTaxYear
        '                   iBillType
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getSpecificBillTypeForSpecificYearPaymentDetail = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.SpecificBillTypeForSpecificYearPaymentDetail(iPropertyId, iTaxYear, iBillType, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getSpecificBillTypeForSpecificYearPaymentDetail = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' No bill type is sent; the request covers the property and tax year, dated by the EffDate
    ''' property.
    ''' </summary>
    Public Function getAllPaymentsForTaxYearTaxDetail(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getSpecificBillTypeForSpecificYearTaxDetailLine
        '   '* Description: Calls the database component to get specific bill type for a specific year

        '   '* Parameters:  iPropertyId
        '                   iTaxYear                     
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getAllPaymentsForTaxYearTaxDetail = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.getAllPaymentsForTaxYearTaxDetail(iPropertyId, iTaxYear, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getAllPaymentsForTaxYearTaxDetail = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends iTaxYear and the EffDate property along with the property id.
    ''' </summary>
    Public Function getAllOPenBillTypesForAllYearsOfPropertyTaxDetailLine(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getAllOpenBillTypesForAllYearsOfPropertyTaxDetailLine
        '   '* Description: Gets all the open paymnets
        '   
        '   '* Parameters:  iPropertyId
        '                   iTaxYear                     
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getAllOPenBillTypesForAllYearsOfPropertyTaxDetailLine = False
        ' The setContext result is not tested here, so the query below runs even when setContext
        ' returns False.
        Call BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr)

        With goTranConnect
            If .tran.AllOPenBillTypesForAllYearsOfPropertyTaxDetailLine(iPropertyId, iTaxYear, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getAllOPenBillTypesForAllYearsOfPropertyTaxDetailLine = True
            End If
        End With
        Exit Function
    End Function

    Public Function getAllOPenBillTypesForAllYearsOfPropertyPayment(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getAllOPenBillTypesForAllYearsOfPropertyPayment
        '   '* Description: Gets all the open paymnets
        '   
        '   '* Parameters:  iPropertyId
        '                   iTaxYear                     
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getAllOPenBillTypesForAllYearsOfPropertyPayment = False
        ' From here on, each fetch returns False as soon as setContext returns False, before any
        ' query is sent.
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.AllOPenBillTypesForAllYearsOfPropertyPayment(iPropertyId, iTaxYear, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getAllOPenBillTypesForAllYearsOfPropertyPayment = True
            End If
        End With
        Exit Function
    End Function

    Public Function getAllOPenBillTypesForAllYearsOfPropertyPaymentDetails(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getAllOPenBillTypesForAllYearsOfPropertyPaymentDetails
        '   '* Description: Gets all the open paymnets
        '   
        '   '* Parameters:  iPropertyId
        '                   iTaxYear                     
        '                   odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getAllOPenBillTypesForAllYearsOfPropertyPaymentDetails = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.AllOPenBillTypesForAllYearsOfPropertyPaymentDetails(iPropertyId, iTaxYear, odtData, mEffDate, sTblName, lErrNo, sErrDescr) = True Then
                getAllOPenBillTypesForAllYearsOfPropertyPaymentDetails = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' The request is filtered by property only: no tax year, bill type or effective date is sent.
    ''' </summary>
    Public Function getGoodPayments(ByVal iPropertyId As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getAllOPenBillTypesForAllYearsOfPropertyPayment
        '   '* Description: Gets all the open paymnets
        '   
        '   '* Parameters:                     iPropertyId    
        '                    odtData
        '                   lErrNo
        '                   sErrDescr
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getGoodPayments = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.GoodPayments(iPropertyId, odtData, sTblName, lErrNo, sErrDescr) = True Then
                getGoodPayments = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' Unlike the payment fetches, this sends both the EffDate and EffYear properties along with
    ''' the bill type.
    ''' </summary>
    Public Function getRealARValues(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getRealARValues
        '   '* Description: Gets the AR values required for Real Properties
        '   
        '   '* Parameters:         iPropertyId    - Property identifier
        '                           iTaxYear       - Tax year for which the amounts are calculated
        '                           iBillType      - Bill type (regular, preliminary,supplemental..)
        '                           odtData        - Datatable returned
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        getRealARValues = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.RealARValues(iPropertyId, iTaxYear, iBillType, odtData, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                getRealARValues = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the EffDate and EffYear properties. There is no bill type argument, so one
    ''' request covers every bill type in the year.
    ''' </summary>
    Public Function GetARTaxBasis(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getRealARValues
        '   '* Description: Gets the AR values required for Real Properties
        '   
        '   '* Parameters:         iPropertyId    - Property identifier
        '                           iTaxYear       - Tax year for which the amounts are calculated
        '                           iBillType      - Bill type (regular, preliminary,supplemental..)
        '                           odtData        - Datatable returned
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getDataTaxSetDetails"
        GetARTaxBasis = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.GetARTaxBasis(iPropertyId, iTaxYear, odtData, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                GetARTaxBasis = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the bill type together with the EffDate and EffYear properties.
    ''' </summary>
    Public Function GetCreditsForProperty(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getRealARValues
        '   '* Description: Gets the AR values required for Real Properties
        '   
        '   '* Parameters:         iPropertyId    - Property identifier
        '                           iTaxYear       - Tax year for which the amounts are calculated
        '                           iBillType      - Bill type (regular, preliminary,supplemental..)
        '                           odtData        - Datatable returned
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetCreditsForProperty"
        GetCreditsForProperty = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.GetCreditsForProperty(iPropertyId, iTaxYear, iBillType, odtData, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                GetCreditsForProperty = True
            End If
        End With
        Exit Function
    End Function

    Public Function getSDataNewConstruction(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, ByVal sTblName As String, ByVal dtEffdate As Date, ByVal lEffYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    SETaxDetailDisplay
        '   '* Description: RetrieveConstruction info for Formal Informal Taxation Displays
        '   
        '   '* Parameters: iPropertyId  : Property ID
        '                  iTaxYear     : Tax Year                                                          
        '                  odtData      :Datatable   
        '                   lErrNo      : Error Number
        '                   sErrDescr   : Error Description
        '   '* Returns:   Datatable of Construction Information
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getSDataConstruction"
        getSDataNewConstruction = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The request sends the EffDate and EffYear properties, not the dtEffdate and lEffYear
            ' arguments, so set those properties to the wanted date and year before calling.
            If .tran.sDataNewConstruction(iPropertyId, iTaxYear, odtDataTable, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                getSDataNewConstruction = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the EffDate and EffYear properties; there is no bill type filter.
    ''' </summary>
    Public Function getTaxDetTaxDetLine(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getTaxDetTaxDetLine
        '   '* Description: Gets the AR values required for Personal Properties
        '   
        '   '* Parameters:         iPropertyId    - Property identifier
        '                           iTaxYear       - Tax year for which the amounts are calculated                        
        '                           odtData        - Datatable returned
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getTaxDetTaxDetLine"
        getTaxDetTaxDetLine = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.taxDetTaxDetLine(iPropertyId, iTaxYear, odtDataTable, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                getTaxDetTaxDetLine = True
            End If
        End With
        Exit Function
    End Function
    ''' <summary>
    ''' Returns a String, not a Boolean, so the empty string set below is the only failure result a
    ''' caller gets from a failed setContext.
    ''' </summary>
    Public Function getIVRReference(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    getIVRReference
        '   '* Description: Gets the AR values required for Personal Properties
        '   
        '   '* Parameters:         iPropertyId    - Property identifier
        '                           iTaxYear       - Tax year for which the amounts are calculated                        
        '                           odtData        - Datatable returned
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)
        getIVRReference = ""
        Const sFunctionName As String = "getTaxDetTaxDetLine"
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The data component is given no error variables here, so lErrNo and sErrDescr can
            ' only carry what setContext put in them.
            getIVRReference = .tran.getIVRReference(iPropertyId, iTaxYear)
        End With
        Exit Function
    End Function

    Public Function GetAllARTaxBasis(ByRef odtDataTable As DataTable, ByVal sTblName As String, ByVal dtEffdate As Date, ByVal lEffYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    GetAllARTaxBasis
        '   '* Description: 
        '   
        '   '* Parameters:         
        '                                                                
        '                           odtData        
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetAllARTaxBasis"
        GetAllARTaxBasis = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The request sends the EffDate and EffYear properties, not the dtEffdate and lEffYear
            ' arguments, so set those properties before calling.
            If .tran.GetAllARTaxBasis(odtDataTable, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                GetAllARTaxBasis = True
            End If
        End With
        Exit Function
    End Function

    Public Function GetAllCreditsForProperty(ByRef odtDataTable As DataTable, ByVal sTblName As String, ByVal dtEffdate As Date, ByVal lEffYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '  '* Procedure:    GetAllCreditsForProperty
        '   '* Description: 
        '   
        '   '* Parameters:                                                         
        '                           odtData        
        '                           lErrNo         - Variable returning error detail number
        '                           sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetAllCreditsForProperty"
        GetAllCreditsForProperty = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The request sends the EffDate and EffYear properties, not the dtEffdate and lEffYear
            ' arguments, so set those properties before calling.
            If .tran.GetAllCreditsForProperty(odtDataTable, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                GetAllCreditsForProperty = True
            End If
        End With
        Exit Function
    End Function


    ''' <summary>
    ''' The request sends the dtEffdate argument rather than the EffDate property, and no effective
    ''' year is sent.
    ''' </summary>
    Public Function GetPersonalTaxBasis(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtDataTable As DataTable, ByVal sTblName As String, ByVal dtEffdate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    GetPersonalTaxBasis
        '   '* Description: 
        '   
        '   '* Parameters:       iPropertyId                 
        '                       odtData        
        '                       lErrNo         - Variable returning error detail number
        '                       sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetPersonalTaxBasis"
        GetPersonalTaxBasis = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.GetPersonalTaxBasis(iPropertyId, iTaxYear, odtDataTable, sTblName, dtEffdate, lErrNo, sErrDescr) = True Then
                GetPersonalTaxBasis = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the dtEffDate argument, so the EffDate property is not read by this fetch.
    ''' </summary>
    Public Function getTaxDetByPropIdTxYrBillTy(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getTaxDetByPropIdTxYrBillTy
        '   '* Description: 
        '   
        '   '* Parameters:        -PropertyID
        '                        -Year
        '                        -BillType                 
        '                       dttable  - Datatable containing Tax Set Info     
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Dim sFunctionName As String = "getTaxDetLnByPropIdTxYrBillTy"
        getTaxDetByPropIdTxYrBillTy = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.getTaxDetByPropIdTxYrBillTy(iPropertyId, iTaxYear, iBillType, dtEffDate, dttable, lErrNo, sErrDescr) = True Then
                getTaxDetByPropIdTxYrBillTy = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' Two tables come back from one request, the tax detail and its lines, both dated by the
    ''' dtEffDate argument.
    ''' </summary>
    Public Function getTaxDetailReviseBill(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal dtEffDate As Date, ByRef dtTaxDet As DataTable, ByRef dtTaxDetLn As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getTaxDetailReviseBill
        '   '* Description: 
        '   
        '   '* Parameters:                 
        '                       PropertyId  
        '                       TaxYear,
        '                       BillType
        '                       TaxDetailTaxDetail Line Datatables
        '                       lErrNo         - Variable returning error detail number
        '                       sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */

        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' No False is assigned in this function, but a Boolean function result starts as False, so
        ' the early exit and a failed request both return False.
        With goTranConnect
            If .tran.getTaxDetailReviseBill(iPropertyId, iTaxYear, iBillType, dtEffDate, dtTaxDet, dtTaxDetLn, lErrNo, sErrDescr) = True Then
                getTaxDetailReviseBill = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' Like getTaxDetailReviseBill, this fills both tables, dated by the dtEffDate argument.
    ''' </summary>
    Public Function getTaxDetailSecondSemi(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal dtEffDate As Date, ByRef dtTaxDet As DataTable, ByRef dtTaxDetLn As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getTaxDetailSemiAnnual
        '   '* Description: 
        '   
        '   '* Parameters:                 
        '                       PropertyId  
        '                       TaxYear,
        '                       BillType
        '                       TaxDetailTaxDetail Line Datatables
        '                       lErrNo         - Variable returning error detail number
        '                       sErrDescr      - Variable returning error descrition
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */

        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' No False is assigned in this function, but a Boolean function result starts as False, so
        ' the early exit and a failed request both return False.
        With goTranConnect
            If .tran.getTaxDetailSecondSemiAnnual(iPropertyId, iTaxYear, iBillType, dtEffDate, dtTaxDet, dtTaxDetLn, lErrNo, sErrDescr) = True Then
                getTaxDetailSecondSemi = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the dtEffDate argument; no bill type is sent, so all bill types for the
    ''' year come back in one table.
    ''' </summary>
    Public Function getTaxDetLnByPropIdTxYr(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getTaxDetLnByPropIdTxYrBillTy
        '   '* Description: 
        '   
        '   '* Parameters:        -PropertyID
        '                        -Year
        '                        -BillType                 
        '                       dttable  - Datatable containing Tax Set Info     
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Dim sFunctionName As String = "getTaxDetLnByPropIdTxYrBillTy"
        getTaxDetLnByPropIdTxYr = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.getTaxDetLnByPropIdTxYr(iPropertyId, iTaxYear, dtEffDate, dttable, lErrNo, sErrDescr) = True Then
                getTaxDetLnByPropIdTxYr = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the dtEffDate argument and the caller's sTblName.
    ''' </summary>
    Public Function getPaymentDetByPropTaxyear(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    getPaymentDetByPropTaxyear
        '   '* Description: 
        '   
        '   '* Parameters:        -PropertyID
        '                        -Year
        '                        -BillType                 
        '                       dttable  - Datatable containing Tax Set Info     
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Dim sFunctionName As String = "getPaymentDetByPropTaxyear"
        getPaymentDetByPropTaxyear = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            If .tran.getPaymentDetByPropTaxyear(iPropertyId, iTaxYear, dtEffDate, dttable, sTblName, lErrNo, sErrDescr) = True Then
                getPaymentDetByPropTaxyear = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' The request sends the dtEffDate argument; the EffDate property is not read here.
    ''' </summary>
    Public Function GetTaxPaymentsByPropId(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    GetTaxPaymentsByPropId
        '   '* Description: 
        '   
        '   '* Parameters:        -PropertyID
        '                        -Year
        '                        -BillType                 
        '                       dttable  - Datatable containing Tax Set Info     
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetTaxPaymentsByPropId"
        GetTaxPaymentsByPropId = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The data component takes the table before the date, the reverse of this method's own
            ' parameter order; keep this argument order when editing.
            If .tran.GetTaxPaymentsByPropId(iPropertyId, iTaxYear, dttable, dtEffDate, lErrNo, sErrDescr) = True Then
                GetTaxPaymentsByPropId = True
            End If
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' Both tables are filled by one request, dated by the dtEffDate argument.
    ''' </summary>
    Public Function GetReviseTaxDetailByPaymentId(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByRef dtTaxData As DataTable, ByRef dtTaxDetLnData As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '   '* ------------------------------------------------------------------------------------------------------------
        '   '* Procedure:    GetReviseTaxDetailByPaymentId
        '   '* Description: 
        '   
        '   '* Parameters:        -PropertyID
        '                        -Year
        '                        -BillType                 
        '                       dttable  - Datatable containing Tax Set Info     
        '   '* Returns:     True if successful, else False
        '   '* ------------------------------------------------------------------------------------------------------------------ */
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "GetReviseTaxDetailByPaymentId"
        GetReviseTaxDetailByPaymentId = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' The data component takes both tables before the date, unlike this method's own
            ' parameter order; keep this argument order when editing.
            If .tran.GetReviseTaxDetailByPaymentId(iPropertyId, iTaxYear, dtTaxData, dtTaxDetLnData, dtEffDate, lErrNo, sErrDescr) = True Then
                GetReviseTaxDetailByPaymentId = True
            End If
        End With
        Exit Function
    End Function
    ''' <summary>
    ''' dtFreeze is passed ByVal, so the caller must supply an existing DataTable; only rows written
    ''' into that same instance reach the caller.
    ''' </summary>
    Public Function getFreezeDate(ByVal iPropertyId As Integer, ByVal iTaxyear As Integer, ByVal dtFreeze As DataTable, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        ' Local variable(s) to hold property value(s)

        Const sFunctionName As String = "getFreezeDate"
        getFreezeDate = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' Neither the EffDate nor the EffYear property is sent; the query is keyed by property
            ' and tax year alone.
            If .tran.getFreezeDate(iPropertyId, iTaxyear, dtFreeze, lErrNo, sErrDescr) = True Then
                getFreezeDate = True
            End If

        End With
        Exit Function
    End Function

    Public Function GetUtilityTaxBasis(ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByRef odtData As DataTable, ByVal sTblName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sFunctionName As String = "getDataTaxSetDetails"
        GetUtilityTaxBasis = False
        If Not BasBr.goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        With goTranConnect
            ' This is the same data-component call, with the same arguments, as GetARTaxBasis,
            ' including the EffDate and EffYear properties.
            If .tran.GetARTaxBasis(iPropertyId, iTaxYear, odtData, sTblName, mEffDate, mEffYear, lErrNo, sErrDescr) = True Then
                GetUtilityTaxBasis = True
            End If
        End With
        Exit Function
    End Function

#End Region
End Class
