Imports System.Data.OracleClient
Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib
''' <summary>
''' Component to create Print Batches needed for Printing Tax Bills.
''' </summary>
''' <remarks>
''' Enumerations:
''' 
''' <list type="bullet">
'''   <listheader>
'''     <term>QueueTypes</term>
'''     <description>List of Parameters for QueueType</description>
'''   </listheader>
'''   <item>
'''     <term>Blank</term>
'''     <description>0</description>
'''   </item>
'''   <item>
'''     <term>TypeN</term>
'''     <description>1</description>
'''   </item>
'''   <item>
'''     <term>TypeQ</term>
'''     <description>2</description>
'''   </item>
'''   <item>
'''     <term>OneOff</term>
'''     <description>3</description>
'''   </item>
''' </list>
''' </remarks>
Public Class TaxBillCalculator

#Region "TaxBillCalculator - OneTimeUse Properties and Objects"
  ''' <summary>
  ''' Holds one lazily built OracleCommand per PK_ReportTaxBill procedure. Every member is Shared,
  ''' so all TaxBillCalculator instances in the process use the same command objects and parameter
  ''' values. A value set for one bill stays on the command until some later caller overwrites it.
  ''' </summary>
  Private Class Commands
    Public Sub New()

    End Sub

    Shared _Connection As OracleConnection
    ''' <summary>
    ''' The connection is copied into each command when that command is first built. Assigning
    ''' a different connection later, for example by constructing a second calculator, also
    ''' rebinds commands that already exist.
    ''' </summary>
    Public Shared Property Connection() As System.Data.OracleClient.OracleConnection
      Get
        Return Commands._Connection
      End Get
      Set(ByVal value As System.Data.OracleClient.OracleConnection)
        Commands._Connection = value
        For Each c As OracleCommand In New OracleCommand() {_InsertStatement, _InsertSchedule, _GetPrintStatusCount, _InsertAmountDueStatement, _InsertTaxBalanceDue, _FinishBills, _UpdateQueue, _AppendBatch, _CreateBatch, _DeleteTaxBalanceDue, _AddNewPage, _GetTaxMessageInfo, _UpdateStubMessages, _SetTaxBillTitles, _SetServiceFee}
          If c IsNot Nothing Then c.Connection = value
        Next
      End Set
    End Property
    Shared _InsertStatement As OracleCommand = Nothing
    Shared _InsertSchedule As OracleCommand = Nothing
    Shared _GetPrintStatusCount As OracleCommand = Nothing
    Shared _InsertAmountDueStatement As OracleCommand = Nothing
    Shared _InsertTaxBalanceDue As OracleCommand = Nothing
    Shared _FinishBills As OracleCommand = Nothing
    Shared _UpdateQueue As OracleCommand = Nothing
    Shared _AppendBatch As OracleCommand = Nothing
    Shared _CreateBatch As OracleCommand = Nothing
    Shared _DeleteTaxBalanceDue As OracleCommand = Nothing
    Shared _AddNewPage As OracleCommand = Nothing
    Shared _GetTaxMessageInfo As OracleCommand = Nothing
    Shared _UpdateStubMessages As OracleCommand = Nothing
    Shared _SetTaxBillTitles As OracleCommand = Nothing
    Shared _SetServiceFee As OracleCommand = Nothing

    Public Shared ReadOnly Property SetServiceFee() As OracleCommand
      Get
        If _SetServiceFee Is Nothing Then
          _SetServiceFee = New OracleCommand
          With _SetServiceFee
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.SetServiceFee"
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pServiceFee", OracleType.Number))
          End With
        End If
        Return _SetServiceFee
      End Get
    End Property
    Public Shared ReadOnly Property SetTaxBillTitles() As OracleCommand
      Get
        If _SetTaxBillTitles Is Nothing Then
          _SetTaxBillTitles = New OracleCommand
          With _SetTaxBillTitles
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.SetTaxBillTitles"
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Number))
            .Parameters.Add(New OracleParameter("pIsDelinquent", OracleType.VarChar, 1))
            .Parameters.Add(New OracleParameter("pIsSpecBen", OracleType.VarChar, 1))
          End With
        End If
        Return _SetTaxBillTitles
      End Get
    End Property
    ''' <summary>
    ''' The shared InsertStatement command carries parameter values from one writer to the next.
    ''' InsertBlankLine and InsertTotalBarLine never set pLine, pBatchId, pPrintStatusId or
    ''' pPropertyId, so they write at whatever line and bill the previous caller left.
    ''' WriteAdvancePaymentTaxBillDetail reads pLine back to continue the numbering. Any writer
    ''' added here must set every parameter it depends on.
    ''' </summary>
    Public Shared ReadOnly Property InsertStatement() As OracleCommand
      Get
        If _InsertStatement Is Nothing Then
          _InsertStatement = New OracleCommand
          With _InsertStatement
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.InsertStatement"
            .Parameters.Add(New OracleParameter("pPrintStatusId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pLine", OracleType.Number))
            .Parameters.Add(New OracleParameter("pDescr", OracleType.VarChar))
            .Parameters.Add(New OracleParameter("pAmount", OracleType.Double))
            .Parameters.Add(New OracleParameter("pAssessment", OracleType.Double))
            .Parameters.Add(New OracleParameter("pRate", OracleType.Double))
            .Parameters.Add(New OracleParameter("pTaxDetailLineId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxDetailId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPaymentId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFundProfileId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFundId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFundType", OracleType.Number))
          End With
        End If
        Return _InsertStatement
      End Get
    End Property
    Public Shared ReadOnly Property GetTaxMessageInfo() As OracleCommand
      Get
        If _GetTaxMessageInfo Is Nothing Then
          _GetTaxMessageInfo = New OracleCommand
          Dim pHasBadChecks As OracleParameter
          Dim pIsInTaxSale As OracleParameter
          Dim pIsScheduledForTaxSale As OracleParameter
          Dim pMostRecentTaxYear As OracleParameter
          With _GetTaxMessageInfo
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.GetTaxMessageInfo"
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            pHasBadChecks = New OracleParameter("pHasBadChecks", OracleType.VarChar, 1)
            pHasBadChecks.Direction = ParameterDirection.Output
            .Parameters.Add(pHasBadChecks)
            pIsScheduledForTaxSale = New OracleParameter("pIsScheduledForTaxSale", OracleType.VarChar, 1)
            pIsScheduledForTaxSale.Direction = ParameterDirection.Output
            .Parameters.Add(pIsScheduledForTaxSale)
            pIsInTaxSale = New OracleParameter("pIsInTaxSale", OracleType.VarChar, 1)
            pIsInTaxSale.Direction = ParameterDirection.Output
            .Parameters.Add(pIsInTaxSale)
            pMostRecentTaxYear = New OracleParameter("pMostRecentTaxYear", OracleType.Number)
            pMostRecentTaxYear.Direction = ParameterDirection.Output
            .Parameters.Add(pMostRecentTaxYear)
          End With
        End If
        Return _GetTaxMessageInfo
      End Get
    End Property
    Public Shared ReadOnly Property UpdateStubMessages() As OracleCommand
      Get
        If _UpdateStubMessages Is Nothing Then
          _UpdateStubMessages = New OracleCommand
          With _UpdateStubMessages
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.UpdateStubMessages"
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pMessage1", OracleType.VarChar, 128))
            .Parameters.Add(New OracleParameter("pMessage2", OracleType.VarChar, 128))
          End With
        End If
        Return _UpdateStubMessages
      End Get
    End Property
    Public Shared ReadOnly Property InsertSchedule() As OracleCommand
      Get
        If _InsertSchedule Is Nothing Then
          _InsertSchedule = New OracleCommand
          With _InsertSchedule
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.InsertSchedule"
            .Parameters.Add(New OracleParameter("pPrintStatusId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pType", OracleType.VarChar))
            .Parameters.Add(New OracleParameter("pLine", OracleType.Number))
            .Parameters.Add(New OracleParameter("pDate", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pDeltaAmount", OracleType.Double))
            .Parameters.Add(New OracleParameter("pNetAmount", OracleType.Double))
            .Parameters.Add(New OracleParameter("pOriginalAmount", OracleType.Double))
            .Parameters.Add(New OracleParameter("pTaxDetailId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBill_Seq_Number", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
          End With
        End If
        Return _InsertSchedule
      End Get
    End Property
    Public Shared ReadOnly Property GetPrintStatusCount() As OracleCommand
      Get
        If _GetPrintStatusCount Is Nothing Then
          _GetPrintStatusCount = New OracleCommand
          With _GetPrintStatusCount
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.GetPrintStatusCount"
            .Parameters.Add(New OracleParameter("pQueueType", OracleType.Char))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPropertyType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPrintStatus", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBatchSize", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pUserId", OracleType.VarChar, 15))
            Dim Cursor As New OracleParameter("pCursor", OracleType.Cursor)
            Cursor.Direction = ParameterDirection.Output
            .Parameters.Add(Cursor)
          End With
        End If
        Return _GetPrintStatusCount
      End Get
    End Property

    Public Shared ReadOnly Property InsertAmountDueStatement() As OracleCommand
      Get
        If _InsertAmountDueStatement Is Nothing Then
          _InsertAmountDueStatement = New OracleCommand
          With _InsertAmountDueStatement
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.InsertAmountDueStatement"
            .Parameters.Add(New OracleParameter("pRunDate", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPropertyType", OracleType.Number))
            .Parameters.Add(New OracleParameter("pLine", OracleType.Number))
            .Parameters.Add(New OracleParameter("pDescr", OracleType.VarChar))
            .Parameters.Add(New OracleParameter("pAssessment", OracleType.Double))
            .Parameters.Add(New OracleParameter("pRate", OracleType.Double))
            .Parameters.Add(New OracleParameter("pAmount", OracleType.Double))
            .Parameters.Add(New OracleParameter("pFundProfileId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFundId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFundType", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxDetailLineId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxDetailId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPaymentId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBillSubType", OracleType.VarChar))
            .Parameters.Add(New OracleParameter("pInconTaxBillFlag", OracleType.VarChar))
          End With
        End If
        Return _InsertAmountDueStatement
      End Get
    End Property
    Public Shared ReadOnly Property InsertTaxBalanceDue() As OracleCommand
      Get
        If _InsertTaxBalanceDue Is Nothing Then
          _InsertTaxBalanceDue = New OracleCommand
          With _InsertTaxBalanceDue
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.InsertTaxBalanceDue"
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Number))
            .Parameters.Add(New OracleParameter("pFiscalYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxDetailId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBilledStatus", OracleType.Number))
            .Parameters.Add(New OracleParameter("pNext_Int_Date", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pLastPayDate", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pBalanceDueDate", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pBalanceDue", OracleType.Number))
            .Parameters.Add(New OracleParameter("pInterestAndPenalty", OracleType.Number))
            .Parameters.Add(New OracleParameter("pDiscount", OracleType.Number))
            .Parameters.Add(New OracleParameter("pNetTaxAmount", OracleType.Number))
            .Parameters.Add(New OracleParameter("pCityTax", OracleType.Number))
            .Parameters.Add(New OracleParameter("pStateTax", OracleType.Number))
            .Parameters.Add(New OracleParameter("pCityAtc", OracleType.Number))
            .Parameters.Add(New OracleParameter("pStateAtc", OracleType.Number))
            .Parameters.Add(New OracleParameter("pCityHtc", OracleType.Number))
            .Parameters.Add(New OracleParameter("pStateHtc", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalTaxes", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalCharges", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalIntPens", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalCredits", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalOther", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTotalPayments", OracleType.Number))
            .Parameters.Add(New OracleParameter("pTaxSaleFlag", OracleType.Char))
            .Parameters.Add(New OracleParameter("pAllDue", OracleType.Number))
            .Parameters.Add(New OracleParameter("pAsOfDate", OracleType.DateTime))
            .Parameters.Add(New OracleParameter("pCount", OracleType.Number))
          End With
        End If
        Return _InsertTaxBalanceDue
      End Get
    End Property
    Public Shared ReadOnly Property FinishBills() As OracleCommand
      Get
        If _FinishBills Is Nothing Then
          _FinishBills = New OracleCommand
          With _FinishBills
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.FinishBills"
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pApplicationType", OracleType.VarChar, 3))
            .Parameters.Add(New OracleParameter("pAmount", OracleType.Number))
          End With
        End If
        Return _FinishBills
      End Get
    End Property

    Public Shared ReadOnly Property UpdateQueue() As OracleCommand
      Get
        If _UpdateQueue Is Nothing Then
          _UpdateQueue = New OracleCommand
          With _UpdateQueue
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.UpdateQueue"
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
          End With
        End If
        Return _UpdateQueue
      End Get
    End Property

    Public Shared ReadOnly Property AppendBatch() As OracleCommand
      Get
        If _AppendBatch Is Nothing Then
          _AppendBatch = New OracleCommand
          With _AppendBatch
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.AppendBatch"
            .Parameters.Add(New OracleParameter("pQueueType", OracleType.Char))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pAllOpen", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPropertyType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBatchSize", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pUserId", OracleType.VarChar, 15))
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pPrintStatus", OracleType.Number))
            Dim Cursor As New OracleParameter("pCursor", OracleType.Cursor)
            Cursor.Direction = ParameterDirection.Output
            .Parameters.Add(Cursor)
          End With
        End If
        Return _AppendBatch
      End Get
    End Property


    Public Shared ReadOnly Property CreateBatch() As OracleCommand
      Get
        If _CreateBatch Is Nothing Then
          _CreateBatch = New OracleCommand
          Dim p As OracleParameter
          With _CreateBatch
            .Connection = Commands._Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.CreateBatch"
            .Parameters.Add(New OracleParameter("pQueueType", OracleType.Char))
            .Parameters.Add(New OracleParameter("pTaxYear", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pAllOpen", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBillType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPropertyType", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pBatchSize", OracleType.Int32))
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pUserId", OracleType.VarChar, 15))
            .Parameters.Add(New OracleParameter("pPrintStatus", OracleType.Number))
            p = New OracleParameter("pCursor", OracleType.Cursor)
            p.Direction = ParameterDirection.Output
            .Parameters.Add(p)

            ' Shared Function Calculate BatchID from the ID Table.
            p = New OracleParameter("pBatchId", OracleType.Number)
            p.Direction = ParameterDirection.Output
            .Parameters.Add(p)

          End With
        End If
        Return _CreateBatch
      End Get
    End Property
    Public Shared ReadOnly Property DeleteTaxBalanceDue() As OracleCommand
      Get
        If _DeleteTaxBalanceDue Is Nothing Then
          _DeleteTaxBalanceDue = New OracleCommand
          With _DeleteTaxBalanceDue
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.DeleteTaxBalanceDue"
            .Parameters.Add(New OracleParameter("pPropertyId", OracleType.Number))
          End With
        End If
        Return _DeleteTaxBalanceDue
      End Get
    End Property

    ' This procedure is implemented in two places, not sure its needed.
    Public Shared ReadOnly Property AddNewPage() As OracleCommand
      Get
        If _AddNewPage Is Nothing Then
          _AddNewPage = New OracleCommand
          With _AddNewPage
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_ReportTaxBill.AddNewPage"
            .Parameters.Add(New OracleParameter("pPrintStatusId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pBatchId", OracleType.Number))
            .Parameters.Add(New OracleParameter("pNewPage", OracleType.Number))
          End With
        End If
        Return _AddNewPage
      End Get
    End Property

  End Class

#Region "TaxBillCalculator Enumerations - Not Used in Shared"
  ''' <summary>
  ''' BalanceDue and CityRevised share one value, as do BillingAdjustment and Credits. A Select Case
  ''' on one of them also matches its twin, so FindDueDate treats CityRevised as BalanceDue and
  ''' Credits as BillingAdjustment.
  ''' </summary>
  Private Class Constants
    Public Sub New()

    End Sub
    Public Class PrintReason
      Public Const AppliedPayment As Integer = 15576
      Public Const BalanceDue As Integer = 15578
      Public Const BillingAdjustment As Integer = 15580
      Public Const CityRevised As Integer = 15578
      Public Const Conversion As Integer = 15582
      Public Const Credits As Integer = 15580
      Public Const Delinquent As Integer = 15583
      Public Const Duplicate As Integer = 15579
      Public Const Initial As Integer = 15575
      Public Const PaymentsAdjustment As Integer = 15581
      Public Const SdatRevised As Integer = 15577
      Public Const SecondInstallment As Integer = 15584
    End Class


  End Class
  ''' <summary>
  ''' QueueTypes values index CharType: Blank gives "W", TypeN "N", TypeQ "Q" and OneOff "1". A new
  ''' member needs a matching CharType entry, or the lookup throws IndexOutOfRangeException.
  ''' </summary>
  Public Enum QueueTypes
    Blank = 0
    TypeN = 1
    TypeQ = 2
    OneOff = 3
  End Enum
#End Region

#End Region

#Region "Object Initialization and Properties"
  Private _BatchId As Integer = 0
  Public ReadOnly Property LastBatch() As Integer
    Get
      Return _BatchId
    End Get
  End Property

  Private _RecordTotal As Integer = 0
  Private _BatchSize As Integer = 0
  Private oDA As OracleDataAdapter
  Private dtBatch As DataTable
  Private pFromYear As Integer
  Private pToYear As Integer
  Private nbCount As Integer
  Private nbStart As Date
  Private lastTaxYear As Integer = 0
  Private lastTaxDetailId As Integer = 0
  Private _IsDelinquent As Boolean
  Public Property IsDelinquent() As Boolean
    Get
      Return _IsDelinquent
    End Get
    Set(ByVal value As Boolean)
      _IsDelinquent = value
    End Set
  End Property

  Private _IsSpecBen As Boolean
  Public Property IsSpecBen() As Boolean
    Get
      Return _IsSpecBen
    End Get
    Set(ByVal value As Boolean)
      _IsSpecBen = value
    End Set
  End Property

  Public Property BatchID() As Integer
    Get
      Return _BatchId
    End Get
    Set(ByVal value As Integer)
      _BatchId = value
    End Set
  End Property

  Public Property BatchSize() As Integer
    Get
      Return _BatchSize
    End Get
    Set(ByVal value As Integer)
      _BatchSize = value
    End Set
  End Property

  Private dtmCurrent As Date
  Private iRecordCount As Integer
  Private dRecordCount As Double
  Private dateStart As Date
  Private dateSnap As Date
  Private dElapsed As Double
  Private dRate As Double
  Private dPercent As Double
  Private dateProjection As Date
  Private tsElapsed As TimeSpan
  Private tsProjection As TimeSpan
  Private lSeconds As Long
  Private dSeconds As Double

  Private InterfaceGetBillData As IMvpTaxBillSchedule

  ' this was initially done as a hack not to mark the queue printed upon completion of tax bill calculations
  ' Subsequently, requirement said to: DO not mark NOT ASSESSED properties as PRINTED, so this usage is somewhat outdated or actually needed.
  Private _MarkQueuePrintedUponCompletion As Boolean = True

  ''' <summary>
  ''' -1 means no open tax sale, and WriteTaxBillDetail resets it for each bill.
  ''' </summary>
  Private iTaxSaleYear As Integer = -1
  Private blnFieldCheck As Boolean

  ''' <summary>
  ''' While this stays empty, the prior-year S1 block is skipped.
  ''' </summary>
  Private YearsDataSet As New DataSet

  ''' <summary>
  ''' Indexed by QueueTypes, and the result is sent as pQueueType to the count, create, append and
  ''' export steps. The order of these characters must follow the enum values.
  ''' </summary>
  Public CharType() As Char = {"W"c, "N"c, "Q"c, "1"c}
#End Region


#Region "Main Entry Points - Count and Batch Creation,  AmountDue, Schedule and Export"
  ''' <summary>
  ''' Parametrized Constructor
  ''' </summary>
  ''' <param name="Connection">Active OracleConnection to be Used within Class and Command Objects</param>
  ''' <param name="Engine">Incoming Calculation Engine Object to Drive Schedule Calculations</param>
  ''' <param name="CalculateBalanceDue">Boolean (default false) on whether to calculate and persist balance due for each Property</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal Connection As OracleClient.OracleConnection, ByRef Engine As IMvpTaxBillSchedule, Optional ByVal FieldCheck As Boolean = False, Optional ByVal CalculateBalanceDue As Boolean = False)

    ' This must be set before the first command is built.
    Commands.Connection = Connection
    If Engine IsNot Nothing Then
      Me.InterfaceGetBillData = Engine
    End If
    blnFieldCheck = FieldCheck

    ''Balance Due
    If CalculateBalanceDue Then
      nbCount = 0
      nbStart = Date.Now
    End If
  End Sub


  ''' <summary>
  ''' Tax Bill class Entry Point for Creating the Actual Print Batch from Property Codes List 
  ''' for Current Tax Year, as well as Roll Up all the Amount Dues for each Property Code in Batch.
  ''' Lastly, Return Record Counts Valid for current Queue, Batch and Bill Type.
  ''' </summary>
  ''' <param name="QueueType">Enumeration Value for QueueType</param>
  ''' <param name="BillType">Integer for Bill Type</param>
  ''' <param name="PropertyType">Integer for Property Type (Real, Personal, Utility, SpecBen)</param>
  ''' <param name="TaxYear">Integer for Tax Year</param>
  ''' <param name="StatusLabel">Optional Status Label Control for updating the User on Process Status.</param>
  ''' <param name="Running">Optional Boolean used for Terminating the Batch</param>
  ''' <param name="BatchSize">Integer for Batch Size</param>
  ''' <param name="UserId">Optional String for UserId</param>
  ''' <param name="AllOpen">Optional Boolean used for Properties with All Open Bills Tax Bills</param>
  ''' <param name="BillCategory">Optional Integer used for Revised/Reprinted/Rebilled Tax Bills.</param>
  ''' <returns>Integer of the Actual Batch ID Created in the Table.</returns>
  ''' <remarks></remarks>
  Public Function Calculate(ByVal QueueType As QueueTypes, _
                             ByVal BillType As Integer, _
                             ByVal PropertyType As Integer, _
                             ByVal TaxYear As Integer, _
                             ByRef StatusLabel As Label, _
                             ByRef Running As Boolean, _
                             ByVal BatchSize As Integer, _
                             ByRef FilePath As String, _
                             Optional ByVal UserId As String = "", _
                             Optional ByVal AllOpen As Boolean = False, _
                             Optional ByVal BillCategory As Integer = 0, _
                             Optional ByVal maxPerFile As Integer = 0) As Integer
    ' Could make this Asynchronous, to keep the screen fresh for updating
    ' record counts in the Batches.Frm Class.

    dtmCurrent = Now
    Me.StatusLabel = StatusLabel
    Me.BatchSize = BatchSize
    UpdateStatus(String.Format("Tax Bill Calculator - Retrieving Record Counts from Print Queue."))
    ' Return Non-Zero Value Here on Both Calls (Create Batch Call and Append to Batch)
    _RecordTotal = FetchPrintStatusCount(QueueType, BillType, PropertyType, TaxYear, UserId, BillCategory)
    ' A count of 0 or less returns -1 without creating a batch.
    If _RecordTotal <= 0 Then
      UpdateStatus(String.Format("TaxBillCalculator ... No Records Found on Print Queue (Empty).{0}Processing Stopped.", vbNewLine))
      Return -1
    End If

    UpdateStatus(String.Format("Tax Bill Calculator - {0} Records Found on Print Queue.{1}Creating Print Batch from Print Queue.{1}This will take a minute or two.", _RecordTotal, vbNewLine))
    Dim TaxBillsBatch As OracleDataReader = Nothing
    ' When Running is False, no batch is created and the _BatchId from an earlier call is
    ' returned.
    If Running Then
      _BatchId = CreateBatch(QueueType, BillType, PropertyType, TaxYear, UserId, -1, AllOpen, BillCategory, TaxBillsBatch)
    End If

    ' Non-Zero Criteria has already been checked above, no need to do so here.
    If Not TaxBillsBatch Is Nothing AndAlso Not TaxBillsBatch.IsClosed Then

      ' Create Header records for each Batch record to complete the build on the Tax Bill Package Table.
      If Running Then
        ' The steps run in this order: statements and schedules, FinishBills, the optional export,
        ' then marking the queue. Each step reads what the step before it wrote.
        WriteTaxBill(Running, AllOpen, TaxBillsBatch)
        UpdateStatus(String.Format("Tax Bill Calculator - Statements and Schedules Complete for {0} Bills.{1}Rolling into Print Records{1}This will take a minute or two.", _RecordTotal, vbNewLine))
      End If

      ' Mark the Batch Finished ... Roll Up Advance Bills and Primary Bills etc.
      ' Large Part of API needs to be completed in Package Procedue FinishBills
      If Running Then FinishBills("209")

      ' Do the Actual Roll-Up of Calculation into the Tables for Printing Process.
      If Running Then
        ' A Nothing FilePath skips the export. Export otherwise replaces FilePath with the full
        ' file name it wrote.
        If FilePath Is Nothing Then
          UpdateStatus(String.Format("Tax Bill Calculator - Rollup Complete for {0} Bills.", _RecordTotal))
        Else
          Export(QueueType, BillType, StatusLabel, FilePath, maxPerFile)
          UpdateStatus(String.Format("Tax Bill Calculator - Export Complete for {0} Bills.{1}Marking Records 'Printed' in Queue", _RecordTotal, vbNewLine))
        End If
      End If

      ' Mark the Sign to the Queue Table that Bills have been complete, and that we are waiting on the Export Button.
      If Running Then
        If _MarkQueuePrintedUponCompletion Then
          MarkQueuePrinted()
          UpdateStatus(String.Format("Tax Bill Calculator - Queue Update Complete for {0} Bills.", _RecordTotal))
        End If
      End If

    End If
    Return _BatchId
  End Function

  ''' <summary>
  ''' Entry Point for Creation of a Single Batch Item, or Multiple Batch Items in a Batch for One-Off Tax Bill Runs.
  ''' To add Multiple single items to the same batch ensure that NewBatch is False for each single item.
  ''' </summary>
  ''' <param name="BillType">Integer for Bill Types</param>
  ''' <param name="PropertyType">Integer for Property Types (Utilities may Differ from Real/Personal Bill Types)</param>
  ''' <param name="TaxYear">Integer for Tax Year to Create the Batch</param>
  ''' <param name="StatusLabel">Status Label Object to Control to Update User Status</param>
  ''' <param name="Running">Boolean to signal if the User asked to Terminate Processing of the Batch</param>
  ''' <param name="ApplicationType">String for the Application Type, 204 is Advance Payments</param>
  ''' <param name="PropertyId">Integer for the Property Id to Process.</param>
  ''' <param name="Amount">Double for Advance Payment Items.</param>
  ''' <param name="NewBatch">Boolean to create a New Batch (default True)</param>
  ''' <param name="LastItem">Boolean to write Finish Record at end of adding to the Batch. (Pass True for the last on each list of batch items.)</param>
  ''' <param name="AllOpen">Boolean to Process for All Open Bills</param>
  ''' <param name="BillCategory">Default value of 0 passed into Misc Tax Bill Calculation Definition</param>
  ''' <returns>Integer representing the Batch Id created.</returns>
  ''' <remarks>
  ''' Sample Calls to TaxBillCalculator.CalculateOneBill:
  ''' 
  ''' Example (Create a new batch -- single item -- and finish the batch):
  ''' 
  ''' iBatchId = c.CalculateOneBill(Me.ddlBillType.SelectedValue, _
  '''                               Me.ddlPropType.SelectedValue, _
  '''                               Me.tbTaxYear.Text, _
  '''                               Me.lblStatus, True, "", Me.PropertyId, 0, _
  '''                               True, _
  '''                               False, _
  '''                               WasMiscCalculationDefinition)
  ''' 
  ''' Example (Add to a batch -- single item -- and finish the batch):
  ''' 
  ''' iBatchId = c.CalculateOneBill(Me.ddlBillType.SelectedValue, _
  '''                               Me.ddlPropType.SelectedValue, _
  '''                               Me.tbTaxYear.Text, _
  '''                               Me.lblStatus, True, "", Me.PropertyId, 0 , _
  '''                               False, _
  '''                               True, _
  '''                               False, _
  '''                               WasMiscCalculationDefinition)
  ''' </remarks>
  Public Function CalculateOneBill(ByVal BillType As Integer, _
                              ByVal PropertyType As Integer, _
                              ByVal TaxYear As Integer, _
                              ByRef StatusLabel As Label, _
                              ByVal Running As Boolean, _
                              ByVal ApplicationType As String, _
                              ByVal PropertyId As Integer, _
                              ByVal Amount As Double, _
                              Optional ByVal NewBatch As Boolean = True, _
                              Optional ByVal LastItem As Boolean = True, _
                              Optional ByVal AllOpen As Boolean = False, _
                              Optional ByVal BillCategory As Integer = 0) As Integer

    ' Could make this Asynchronous, to keep the screen fresh for updating record counts in the Batches.Frm Class.
    dtmCurrent = Now
    Me.StatusLabel = StatusLabel
    ' CreateBatch then receives a batch size of 1.
    _RecordTotal = 1
    _BatchSize = 1
    Dim TaxBillsBatch As OracleDataReader = Nothing
    If Running Then
      ' With NewBatch False the row is appended to the _BatchId from the previous call on this
      ' instance. A new instance has 0.
      If NewBatch Then
        _BatchId = CreateBatch(QueueTypes.OneOff, BillType, PropertyType, _
                               TaxYear, "", PropertyId, AllOpen, BillCategory, TaxBillsBatch)
      Else
        AppendBatch(_BatchId, QueueTypes.OneOff, BillType, PropertyType, TaxYear, "", PropertyId, AllOpen, BillCategory, TaxBillsBatch)
      End If
    End If
    If Not TaxBillsBatch Is Nothing AndAlso Not TaxBillsBatch.IsClosed Then
      ' No need to determine record count.
      If Not LastItem Then
        TaxBillsBatch.Close()

        ' Create Header records for each Batch record to complete the build on the Tax Bill Package Table.
      ElseIf Running And ApplicationType = "204" Then
        WriteAdvancePaymentTaxBill(Running, TaxBillsBatch)
        WriteAdvancePaymentTaxBillDetail(PropertyId, TaxYear, BillCategory, Amount, AllOpen)
        UpdateStatus(String.Format("Tax Bill Calculator - Statement Complete for {0} Bills.{1}Rolling into Print Records{1}This will take a minute or two.", _RecordTotal, vbNewLine))
      ElseIf Running And Amount = 0 Then

        WriteTaxBill(Running, AllOpen, TaxBillsBatch)
        UpdateStatus(String.Format("Tax Bill Calculator - Statements and Schedules Complete for {0} Bills.{1}Rolling into Print Records{1}This will take a minute or two.", _RecordTotal, vbNewLine))
      Else
        ' Amounts other than 0 outside the "204" path write nothing, but FinishBills below still
        ' receives Amount.
        TaxBillsBatch.Close()
      End If
      ' Mark the Batch Finished ... Roll Up Advance Bills and Primary Bills etc.
      If Running And LastItem Then
        FinishBills(ApplicationType, Amount)
      End If
    End If
    Return _BatchId
  End Function

  Public Function CalculateAllOpenBills(ByVal BillType As Integer, _
     ByVal PropertyType As Integer, _
     ByVal TaxYear As Integer, _
     ByRef StatusLabel As Label, _
     ByVal Running As Boolean, _
     ByVal ApplicationType As String, _
     ByVal PropertyId As Integer, _
     ByVal Amount As Double, _
     ByRef ResultDataSet As DataSet, _
     ByVal Balance As Decimal, _
     Optional ByVal NewBatch As Boolean = True, _
     Optional ByVal LastItem As Boolean = True, _
     Optional ByVal BillCategory As Integer = 0) As Integer

    ' Replaces YearsDataSet for this and all later bills on this instance, which turns on the
    ' prior-year S1 block in WriteTaxBillSchedule.
    Me.YearsDataSet = ResultDataSet

    Dim batchId As Integer = CalculateOneBill(BillType, PropertyType, TaxYear, StatusLabel, Running, ApplicationType, PropertyId, Amount, NewBatch, LastItem, True, BillCategory)

    Return batchId
  End Function

  ''' <summary>
  ''' Entry Point for Creating Print Statements for the Print Batch, 
  ''' Print Messges for Short Term Installment and Long Term Installment and
  ''' Roll Up Queried Amount Due to Generate the Tax Bill Schedule.
  ''' </summary>
  ''' <param name="StatusLabel"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Export(ByVal QueueType As QueueTypes, _
                         ByVal BillType As Integer, _
                         ByRef StatusLabel As Label, _
                         ByRef FilePath As String, _
                         Optional ByVal maxPerFile As Integer = 0) As Integer
    dtmCurrent = Now ' Get current time to use in database functions
    Me.StatusLabel = StatusLabel

    ' Can test file to see if it can be opened or if dialog needed before starting export.
    Dim fname As String = String.Format("TaxBill_Batch{0}_{1:yyyyMMddHHmmss}.dat", _BatchId, DateTime.Now)
    Dim filename As String = System.IO.Path.Combine(FilePath, fname)
    ' Add status with warning if the file to be created exists and will be overwritten
    UpdateStatus(String.Format("Tax Bill Calculator - Complete for {0} Bills.{1}Exporting Records to File: {1}{2}", _RecordTotal, vbNewLine, filename))
    ' Use maximum number if value hasn't been set.
    If maxPerFile = 0 Then maxPerFile = Integer.MaxValue
    Dim Exporter As TaxBillExporter = New TaxBillExporter(Commands.Connection, filename, BillType, Me._BatchId, Me.CharType(QueueType), Me.blnFieldCheck)
    With Exporter
      .MaxLinesPerFile = maxPerFile
      .iBatchSize = Me.BatchSize
      .Execute(_StatusLabel, _RecordTotal)
    End With
    FilePath = filename
    Return _RecordTotal
  End Function


  ''' <summary>
  ''' Loops through Query to determine Amount Due and stores records in TaxBalanceDue Table
  ''' </summary>
  ''' <param name="PropertyId"></param>
  ''' <param name="TaxYear"></param>
  ''' <param name="BillType"></param>
  ''' <remarks></remarks>
  Public Sub NightlyBalanceDue(ByVal PropertyId As Integer, _
                               ByVal TaxYear As Integer, _
                               ByVal BillType As Integer, _
                               ByVal EffTaxYear As Integer, _
                               ByRef ResultDataSet As DataSet, _
                               ByRef BalanceDueDataTable As DataTable, _
                               ByVal Balance As Double)

    dtmCurrent = Now
    Dim oCMD As OracleCommand
    Dim dtBalanceDueDate As Date = Nothing
    Dim dtNextInterestDate As Date = Nothing
    Dim dtLastPaymentDate As Date = Nothing
    Dim dBalanceDue As Double = 0
    Dim dIntAndPenalty As Double = 0
    Dim dDiscounts As Double = 0
    Dim dFundNetTax As Double = 0
    Dim dCityTax As Double = 0
    Dim iLastTaxYear As Integer = 0
    Dim drs() As DataRow
    Dim dr As DataRow
    Dim dt As DataTable
    Dim iFundType As Integer
    Dim iFundId As Integer
    Dim dFundStateTax As Double = 0
    Dim dCityAtc As Double = 0
    Dim dATC As Double = 0
    Dim dCityHtc As Double = 0
    Dim dFundHtc As Double = 0
    Dim cTaxSaleFlag As Char = " "c

    Dim dFundTotalTaxes As Double = 0
    Dim dFundTotalCharges As Double = 0
    Dim dFundTotalIntPens As Double = 0
    Dim dFundTotalCredits As Double = 0
    Dim dFundTotalOther As Double = 0
    Dim dFundTotalPayments As Double = 0

    Try
      oCMD = Commands.InsertTaxBalanceDue

      Me.nbCount += 1
      ' Delete existing Rows from Target Table.
      Dim oDelete As OracleCommand = Commands.DeleteTaxBalanceDue
      ' Deletes by property id only, before any insert for the property.
      oDelete.Parameters("pPropertyId").Value = PropertyId
      oDelete.ExecuteNonQuery()

      oCMD.Parameters("pPropertyId").Value = PropertyId
      oCMD.Parameters("pTaxYear").Value = TaxYear
      ' The same Balance and record count go on every row written for this property.
      oCMD.Parameters("pAllDue").Value = Balance
      dt = ResultDataSet.Tables("tbDueDateData")
      If dt.Rows.Count > 0 Then
        oCMD.Parameters("pAsOfDate").Value = dt.Rows(0)("mDueDate")
      Else
        oCMD.Parameters("pAsOfDate").Value = DBNull.Value
      End If

      dt = ResultDataSet.Tables("TaxDetail")
      oCMD.Parameters("pCount").Value = dt.Rows.Count
      If dt.Rows.Count > 0 Then

        For Each dr In dt.Rows
          '' Write Insert, Iterate Through All Detail Records and Add all Values in TaxDetailLine.
          ' Set the Key Parameters for this Row in the Table.
          dBalanceDue = 0
          dIntAndPenalty = 0
          dDiscounts = 0
          dFundNetTax = 0
          dCityTax = 0

          dFundStateTax = 0
          dCityAtc = 0
          dATC = 0
          dCityHtc = 0
          dFundHtc = 0

          dFundTotalTaxes = 0
          dFundTotalCharges = 0
          dFundTotalIntPens = 0
          dFundTotalCredits = 0
          dFundTotalOther = 0
          dFundTotalPayments = 0
          dtLastPaymentDate = Nothing
          cTaxSaleFlag = " "c

          iLastTaxYear = CInt(dr("MTAXYEAR"))

          oCMD.Parameters("pBillType").Value = dr("MBILLTYPE")
          oCMD.Parameters("pBilledStatus").Value = dr("MBILLEDSTATUS")
          oCMD.Parameters("pFiscalYear").Value = iLastTaxYear
          oCMD.Parameters("pTaxDetailId").Value = NVLLong(dr("mTaxDetailId"))
          oCMD.Parameters("pNext_Int_Date").Value = dr("mNext_Int_Date")
          ' For Each captured the TaxDetail rows when the loop started, so reassigning dt here
          ' does not change the iteration.
          dt = ResultDataSet.Tables("TaxDetailLine")

          ' Detail lines are matched by tax year alone, so two TaxDetail rows of the same year get
          ' identical fund sums.
          drs = dt.Select("MTAXYEAR = " & iLastTaxYear)

          For Each dTaxDetailLine As DataRow In drs
            Try
              ' GetFundType Function should query and pass in the ID to use from the ReportDefinition.Paramters
              iFundType = CInt(dTaxDetailLine("mFundType"))
            Catch ex As Exception
              iFundType = 0
            End Try
            ' Tax Fund Type
            If 100 = iFundType Then
              ' Each line adds to the net and to exactly one bucket, and credits subtract from
              ' both. Example: 500 of type 100 and 50 of type 400 give a net of 450 and credits of
              ' -50.
              dFundNetTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ' Total Taxes
              dFundTotalTaxes += NVLDouble(dTaxDetailLine("mFundFlatTax"))
            ElseIf 200 = iFundType Then
              dFundNetTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ' Total Charges
              dFundTotalCharges += NVLDouble(dTaxDetailLine("mFundFlatTax"))
            ElseIf 300 = iFundType Then
              dFundNetTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ' Total Interests and Penaties
              dFundTotalIntPens += NVLDouble(dTaxDetailLine("mFundFlatTax"))
            ElseIf 400 = iFundType Then
              dFundNetTax -= NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ' Total Credits
              dFundTotalCredits -= NVLDouble(dTaxDetailLine("mFundFlatTax"))
            Else
              dFundNetTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ' Total Other
              dFundTotalOther += NVLDouble(dTaxDetailLine("mFundFlatTax"))
            End If

            Try
              iFundId = CInt(dTaxDetailLine("mFundId"))

              ' Flag if there is a Taxsale on the Property, and split the rest by fund.
              If iFundId = 9105 Then
                cTaxSaleFlag = "X"c
              ElseIf iFundId = 9101 Then
                dFundStateTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ElseIf iFundId = 9102 Then
                dCityTax += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ElseIf iFundId = 9108 Then
                dCityHtc += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ElseIf iFundId = 9109 Then
                dFundHtc += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ElseIf iFundId = 9110 Then
                dCityAtc += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              ElseIf iFundId = 9111 Then
                dATC += NVLDouble(dTaxDetailLine("mFundFlatTax"))
              End If
            Catch ex As Exception
            End Try
          Next

          dt = ResultDataSet.Tables("Payment")
          drs = dt.Select("MTAXYEAR = " & iLastTaxYear)

          For Each drPayment As DataRow In drs
            ' New Logic for finding the Last Payment Date
            If dtLastPaymentDate = Nothing OrElse dtLastPaymentDate < CDate(drPayment("mPay_Date")) Then
              dtLastPaymentDate = CDate(drPayment("mPay_Date"))
            End If

            ' Net Tax
            dFundNetTax -= NVLDouble(drPayment("mAmt_Paid"))

            ' Total Payments
            dFundTotalPayments -= NVLDouble(drPayment("mAmt_Paid"))
          Next

          drs = BalanceDueDataTable.Select("mTaxYear = " & iLastTaxYear)
          For Each drBalanceDueTable As DataRow In drs
            dBalanceDue += CType(drBalanceDueTable("mNetAmtDue"), Decimal)
            dIntAndPenalty += CType(drBalanceDueTable("mNetPenalty"), Decimal)
            dDiscounts += CType(drBalanceDueTable("mDiscountAmt"), Decimal)
            ' Assigned only inside this loop. With no matching rows, the parameter keeps the value
            ' it already had.
            oCMD.Parameters("pBalanceDueDate").Value = drBalanceDueTable("mTaxDate")
          Next

          oCMD.Parameters("pLastPayDate").Value = dtLastPaymentDate
          oCMD.Parameters("pBalanceDue").Value = dBalanceDue
          oCMD.Parameters("pInterestAndPenalty").Value = dIntAndPenalty
          oCMD.Parameters("pDiscount").Value = dDiscounts

          oCMD.Parameters("pNetTaxAmount").Value = dFundNetTax

          oCMD.Parameters("pCityTax").Value = dCityTax
          oCMD.Parameters("pStateTax").Value = dFundStateTax

          oCMD.Parameters("pCityAtc").Value = dCityAtc
          oCMD.Parameters("pStateAtc").Value = dATC

          oCMD.Parameters("pCityHtc").Value = dCityHtc
          oCMD.Parameters("pStateHtc").Value = dFundHtc


          oCMD.Parameters("pTotalTaxes").Value = dFundTotalTaxes
          oCMD.Parameters("pTotalCharges").Value = dFundTotalCharges
          oCMD.Parameters("pTotalIntPens").Value = dFundTotalIntPens
          oCMD.Parameters("pTotalCredits").Value = dFundTotalCredits
          oCMD.Parameters("pTotalOther").Value = dFundTotalOther
          oCMD.Parameters("pTotalPayments").Value = dFundTotalPayments
          oCMD.Parameters("pTaxSaleFlag").Value = cTaxSaleFlag

          oCMD.ExecuteNonQuery()
        Next
      Else
        ' A property with no TaxDetail rows still gets one row of zeros, with pCount 0.
        oCMD.Parameters("pBillType").Value = 0
        oCMD.Parameters("pFiscalYear").Value = 0
        oCMD.Parameters("pTaxDetailId").Value = 0
        oCMD.Parameters("pNext_Int_Date").Value = DBNull.Value
        oCMD.Parameters("pBilledStatus").Value = 0
        oCMD.Parameters("pLastPayDate").Value = DBNull.Value

        oCMD.Parameters("pBalanceDue").Value = 0.0
        oCMD.Parameters("pInterestAndPenalty").Value = 0.0
        oCMD.Parameters("pDiscount").Value = 0.0

        oCMD.Parameters("pNetTaxAmount").Value = 0.0

        oCMD.Parameters("pCityTax").Value = 0.0
        oCMD.Parameters("pStateTax").Value = 0.0

        oCMD.Parameters("pCityAtc").Value = 0.0
        oCMD.Parameters("pStateAtc").Value = 0.0

        oCMD.Parameters("pCityHtc").Value = 0.0
        oCMD.Parameters("pStateHtc").Value = 0.0

        oCMD.Parameters("pTotalTaxes").Value = 0.0
        oCMD.Parameters("pTotalCharges").Value = 0.0
        oCMD.Parameters("pTotalIntPens").Value = 0.0
        oCMD.Parameters("pTotalCredits").Value = 0.0
        oCMD.Parameters("pTotalOther").Value = 0.0
        oCMD.Parameters("pTotalPayments").Value = 0.0
        oCMD.Parameters("pTaxSaleFlag").Value = " "c
        oCMD.Parameters("pBalanceDueDate").Value = DBNull.Value

        oCMD.ExecuteNonQuery()
      End If


    Catch ex As Exception
      ReportConfiguration.dumpCommand(oCMD)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try

  End Sub

#End Region


#Region "One Method to Calculate Amount Due for a Property/TaxYear/BillType"
  Public Function GetCurrentBillAmount(ByVal propertyId As Integer, ByVal taxBill As Integer, ByVal taxYear As Integer, ByVal effectiveDate As Date) As Double
    Dim totalAmount As Double = 0
    dtmCurrent = Now

    ' Instantiate Calulation Engine to get Bill Data
    Dim result As DataSet = GetTaxBillScheduleData(propertyId, taxBill, taxYear, effectiveDate)
    Dim dt As DataTable = result.Tables("BalanceDueNow")

    ' Loop through all instances of Scheduled Payments
    For Each dr As DataRow In dt.Rows
      Dim netAmountDue As Double = 0
      Dim netIntAndPenalty As Double = 0
      Dim netDiscount As Double = 0

      If Not dr("NetAmountDue") Is Nothing And Not dr("NetAmountDue") Is DBNull.Value Then
        netAmountDue = CType(dr("NetAmountDue"), Double)
      End If
      If Not dr("NetIntAndPenalty") Is Nothing And Not dr("NetIntAndPenalty") Is DBNull.Value Then
        netIntAndPenalty = CType(dr("NetIntAndPenalty"), Double)
      End If
      If Not dr("NetDiscounts") Is Nothing And Not dr("NetDiscounts") Is DBNull.Value Then
        netDiscount = CType(dr("NetDiscounts"), Double)
      End If

      ' Example: 100 due plus 5 interest minus 2 discount gives 103.
      totalAmount += netAmountDue + netIntAndPenalty - netDiscount
    Next

    Return totalAmount
  End Function
#End Region


#Region "Statement and Payment Plan Methods"
  Private Sub WriteAdvancePaymentTaxBill(ByVal Running As Boolean, _
      ByVal taxBillsBatch As OracleDataReader)

    ' Skip Setting of Bill Sequence, TaxBill Titles, VBill Titles, etc.

    While taxBillsBatch.Read
      ' Running is passed by value, so this test gives the same answer on every row.
      If Not Running Then Exit While
      Dim PropertyId As Integer = CInt(taxBillsBatch("MPROPERTYID"))
      Dim BillType As Integer = CInt(taxBillsBatch("MBILLTYPE"))
      Dim TaxYear As Integer = CInt(taxBillsBatch("MTAXYEAR"))

      ' Get Bill Data
      Dim result As DataSet = GetTaxBillScheduleData(PropertyId, BillType, TaxYear, dtmCurrent)

      ' Print Bill Statement for Advance Payments that have been recorded.
      WriteAdvancePaymentTaxBillDetail(taxBillsBatch, result)

    End While
    taxBillsBatch.Close()
    Application.DoEvents()
  End Sub

  Private Sub WriteAdvancePaymentTaxBillDetail(ByVal PropertyId As Integer, _
                                     ByVal TaxYear As Integer, _
                                     ByVal BillCategory As Integer, _
                                     ByVal Amount As Double, ByVal AllOpen As Boolean)
    ' Amount should always be passed in negative value
    Dim iLine As Integer
    Dim cmd As OracleCommand = Commands.InsertStatement
    ' On a freshly built command pLine holds Nothing, which CInt turns into 0, so numbering starts
    ' at 1. Otherwise numbering continues after the previous writer. Example: if pLine was left at
    ' 5, the blank line goes to 6 and the advance payment line to 7.
    iLine = CInt(cmd.Parameters("pLine").Value)

    ' increment line count
    iLine += 1
    cmd.Parameters("pLine").Value = iLine
    ' create blank line
    InsertBlankLine()
    iLine += 1
    cmd.Parameters("pLine").Value = iLine
    ' Example: TaxYear 2010 gives "Advance Payments for 2010/2011".
    cmd.Parameters("pDescr").Value = String.Format("Advance Payments for {0}/{1}", TaxYear, TaxYear + 1)
    cmd.Parameters("pAssessment").Value = DBNull.Value
    cmd.Parameters("pRate").Value = DBNull.Value
    cmd.Parameters("pAmount").Value = Amount
    cmd.Parameters("pFundProfileId").Value = DBNull.Value
    cmd.Parameters("pFundId").Value = DBNull.Value
    cmd.Parameters("pFundType").Value = DBNull.Value
    cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
    cmd.Parameters("pTaxDetailId").Value = DBNull.Value
    cmd.Parameters("pPaymentId").Value = DBNull.Value

    ' execute command
    cmd.ExecuteNonQuery()

    'gets the messages to be printed on the bill and inserts them into the database
    AddMessages(iLine, PropertyId, TaxYear, CInt(cmd.Parameters("pPrintStatusId").Value), AllOpen)

    ' Update Titles
    Dim cmdu As OracleCommand = Commands.SetTaxBillTitles
    cmdu.Parameters("pBatchId").Value = _BatchId
    cmdu.Parameters("pPropertyId").Value = PropertyId
    cmdu.Parameters("pTaxYear").Value = TaxYear
    cmdu.Parameters("pIsDelinquent").Value = "N"
    cmdu.Parameters("pIsSpecBen").Value = "N"
    ' This path sends a fixed bill type code and "N" for both flags, so its titles never depend on
    ' IsDelinquent or IsSpecBen.
    cmdu.Parameters("pBillType").Value = 15607
    cmdu.ExecuteNonQuery()
  End Sub

  Private Sub WriteTaxBill(ByRef Running As Boolean, ByVal AllOpen As Boolean, _
      ByVal taxBillsBatch As OracleDataReader)
    Dim NewTotal As DataTable
    Dim result As DataSet

    dElapsed = (Now - dtmCurrent).TotalSeconds
    If dElapsed > 0 Then dRate = _RecordTotal / dElapsed
    UpdateStatus(String.Format("Tax Bill Calculator - {0} Records Read.{3}Elapsed time: {1:F3} Seconds.{3}Performance: {2:F3} Records per Second.", _RecordTotal, dElapsed, dRate, vbNewLine))
    iRecordCount = 0
    ' These sentinels let GetTaxYear widen the range from scratch on each run.
    pFromYear = 9999
    pToYear = 0
    Do While taxBillsBatch.Read
      If Not Running Then Exit Do
      iRecordCount += 1

      ' Determine if SpecBen or Revised Tax Bill Calculations are required
      ' for this Property/TaxYear and Next_Int_Date which you are on.

      ' If NI date is on Current, then yes need SpecBen or Delinq Calculations.
      ' If NI dates is not on Current, (past), then No need for SpecBen or Delinq Calculations.


      IsSpecBen = False
      IsDelinquent = False

      ' Get Bill Data
      If AllOpen Then
        ' Passes 0 for bill type and tax year in place of the row's values.
        result = GetTaxBillScheduleData(CInt(taxBillsBatch("MPROPERTYID")), 0, 0, dtmCurrent)
      Else
        result = GetTaxBillScheduleData(CInt(taxBillsBatch("MPROPERTYID")), _
                                                  CInt(taxBillsBatch("MBILLTYPE")), _
                                                  CInt(taxBillsBatch("MTAXYEAR")), _
                                                  dtmCurrent)
      End If
      ' The service fee is taken from the untrimmed BalanceDueTable, before
      ' CalculateTaxBillSchedule removes rows. Moving this call after the swap below would read
      ' the trimmed schedule instead.
      UpdateServiceFee(Me._BatchId, _
                       CInt(taxBillsBatch("mPropertyId")), CInt(taxBillsBatch("mTaxYear")), result.Tables("BalanceDueTable"))

      'Print Tax Bill Schedule
      NewTotal = CalculateTaxBillSchedule(result.Tables("BalanceDueTable"), CInt(taxBillsBatch("mPrintStatus")), CInt(taxBillsBatch("mTaxYear")))
      WriteTaxBillSchedule(taxBillsBatch, NewTotal)

      ' DataTable.Copy keeps the table name "BalanceDueTable", so the original must be removed
      ' before the trimmed copy is added, or Tables.Add throws on the duplicate name. After this
      ' swap, WriteTaxBillDetail and later steps see only the trimmed schedule.
      result.Tables.Remove("BalanceDueTable")
      result.Tables.Add(NewTotal)

      ' Print Tax Bill Statement
      WriteTaxBillDetail(taxBillsBatch, result, AllOpen)

      ' Create RecordType correctly for inculsion of fields in the Tax Bill Report for the selected announcement Box
      CreateTaxBillTitles(AllOpen, taxBillsBatch)

      UpdateStatus(String.Format("Records {0} of {1}", iRecordCount, _RecordTotal))
    Loop
    taxBillsBatch.Close()
    dateSnap = Now
    tsElapsed = dateSnap - dtmCurrent
    dElapsed = tsElapsed.TotalSeconds
    If dElapsed > 0 Then dRate = iRecordCount / dElapsed
    If _RecordTotal > 0 Then dPercent = 100.0 * iRecordCount / _RecordTotal
    If Running Then
      UpdateStatus(String.Format("Records {0} of {1}{5}Performance: {2:F3} Records per Second. ({4:F3}%){5}Complete at {3} ... {6} [days.]hh:mm:ss", iRecordCount, _RecordTotal, dRate, dateSnap, dPercent, vbNewLine, tsElapsed))
    Else
      UpdateStatus(String.Format("Records {0} of {1}{5}Performance: {2:F3} Records per Second. ({4:F3}%){5}Aborted at {3} ... {6} [days.]hh:mm:ss", iRecordCount, _RecordTotal, dRate, dateSnap, dPercent, vbNewLine, tsElapsed))
    End If
  End Sub

#End Region


#Region "Main Calculation for Print Batches (Statements and Schedules)"
  ''' <summary>
  ''' Individual Call to Set the necessary Titles for an Individual Tax Bill
  ''' </summary>
  ''' <param name="AllOpen"></param>
  ''' <param name="taxBillsBatch"></param>
  ''' <remarks></remarks>
  Private Sub CreateTaxBillTitles(ByVal AllOpen As Boolean, ByVal taxBillsBatch As OracleDataReader)
    Dim cmdu As OracleCommand = Commands.SetTaxBillTitles
    cmdu.Parameters("pBatchId").Value = _BatchId
    cmdu.Parameters("pPropertyId").Value = taxBillsBatch("MPROPERTYID")
    cmdu.Parameters("pTaxYear").Value = taxBillsBatch("MTAXYEAR")
    If _IsDelinquent Then
      cmdu.Parameters("pIsDelinquent").Value = "Y"
    Else
      cmdu.Parameters("pIsDelinquent").Value = "N"
    End If
    If _IsSpecBen Then
      cmdu.Parameters("pIsSpecBen").Value = "Y"
    Else
      cmdu.Parameters("pIsSpecBen").Value = "N"
    End If
    If AllOpen Then
      ' Sends 99999 in place of the row's bill type.
      cmdu.Parameters("pBillType").Value = 99999
    Else
      cmdu.Parameters("pBillType").Value = taxBillsBatch("MBILLTYPE")
    End If

    ' Only execute query if there is any real work to do (the output parameters can be executed in same command).
    cmdu.ExecuteNonQuery()
  End Sub
  ''' <summary>
  ''' Initial Call to Count the Records on the Print Queue Based on the Criteria Entered by the User.
  ''' </summary>
  ''' <param name="QueueType"></param>
  ''' <param name="BillType"></param>
  ''' <param name="PropertyType"></param>
  ''' <param name="TaxYear"></param>
  ''' <param name="UserId"></param>
  ''' <param name="BillCategory"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function FetchPrintStatusCount(ByVal QueueType As TaxBillCalculator.QueueTypes, ByVal BillType As Integer, ByVal PropertyType As Integer, _
                                         ByVal TaxYear As Integer, ByVal UserId As String, ByVal BillCategory As Integer) As Integer
    ' Returns 0 when the cursor is empty, or when the call fails and the switch is off. Calculate
    ' then stops with -1.
    Dim total As Integer = 0
    Dim cmd As OracleCommand = Commands.GetPrintStatusCount
    Try
      cmd.Parameters("pQueueType").Value = CharType(QueueType)
      cmd.Parameters("pTaxYear").Value = TaxYear
      cmd.Parameters("pBillType").Value = BillType
      cmd.Parameters("pPropertyType").Value = PropertyType
      cmd.Parameters("pBatchSize").Value = BatchSize
      ' Concatenating with "" turns a Nothing UserId into an empty string.
      cmd.Parameters("pUserId").Value = "" & UserId
      cmd.Parameters("pPrintStatus").Value = BillCategory
      cmd.Parameters("pCursor").Value = DBNull.Value
      Dim dt As DataTable
      Dim da As OracleClient.OracleDataAdapter = New OracleDataAdapter(cmd)
      dt = New DataTable
      ' Load the Data Table with the Count from the Stored Procedure
      da.Fill(dt)
      If dt.Rows.Count > 0 Then
        total = CInt(dt.Rows(0)(0))
      End If
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If

    End Try

    Return total

  End Function
  ''' <summary>
  ''' Create the DataReader (Print Batch) Based on the QueueType (Require Billing, Not Billing Collections) using all the Selection Criteria passed in.
  ''' </summary>
  ''' <param name="QueueType"></param>
  ''' <param name="BillType"></param>
  ''' <param name="PropertyType"></param>
  ''' <param name="TaxYear"></param>
  ''' <param name="UserId"></param>
  ''' <param name="PropertyId"></param>
  ''' <param name="AllOpen"></param>
  ''' <param name="BillCategory"></param>
  ''' <param name="taxBillsBatch"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateBatch(ByVal QueueType As TaxBillCalculator.QueueTypes, ByVal BillType As Integer, ByVal PropertyType As Integer, _
        ByVal TaxYear As Integer, ByVal UserId As String, ByVal PropertyId As Integer, _
       ByVal AllOpen As Boolean, ByVal BillCategory As Integer, _
       ByRef taxBillsBatch As OracleDataReader) As Integer
    Dim BatchId As Integer = 0
    Dim cmd As OracleCommand = Nothing
    Try
      ' When taxBillsBatch is Nothing, IsClosed throws and the empty Catch absorbs it. First use
      ' therefore needs no guard.
      Try
        ' Close the reader if it was open before - must be done before
        If Not taxBillsBatch.IsClosed Then taxBillsBatch.Close()
      Catch ex As Exception
      End Try
      Dim iAllOpen As Integer = 0
      If AllOpen Then iAllOpen = 1
      cmd = Commands.CreateBatch
      cmd.Parameters("pQueueType").Value = CharType(QueueType)
      cmd.Parameters("pTaxYear").Value = TaxYear
      cmd.Parameters("pAllOpen").Value = iAllOpen
      cmd.Parameters("pBillType").Value = BillType
      cmd.Parameters("pPropertyType").Value = PropertyType
      cmd.Parameters("pBatchSize").Value = _BatchSize
      ' Calculate passes -1 here to take the whole queue, and CalculateOneBill passes the single
      ' property.
      cmd.Parameters("pPropertyId").Value = PropertyId
      cmd.Parameters("pUserId").Value = UserId
      cmd.Parameters("pCursor").Value = DBNull.Value
      cmd.Parameters("pBatchId").Value = DBNull.Value
      cmd.Parameters("pPrintStatus").Value = BillCategory
      taxBillsBatch = cmd.ExecuteReader
      ' pBatchId is an output that can be read once ExecuteReader returns. If it comes back null,
      ' CInt throws and 0 is returned.
      BatchId = CInt(cmd.Parameters("pBatchId").Value)
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
    Return BatchId
  End Function
  ''' <summary>
  ''' Appends the Query and Executes another Reader Object to the Same Print Batch
  ''' </summary>
  ''' <param name="BatchId"></param>
  ''' <param name="QueueType"></param>
  ''' <param name="BillType"></param>
  ''' <param name="PropertyType"></param>
  ''' <param name="TaxYear"></param>
  ''' <param name="UserId"></param>
  ''' <param name="PropertyId"></param>
  ''' <param name="AllOpen"></param>
  ''' <param name="BillCategory"></param>
  ''' <param name="TaxBillsBatch"></param>
  ''' <remarks></remarks>
  Private Sub AppendBatch(ByVal BatchId As Integer, ByVal QueueType As TaxBillCalculator.QueueTypes, ByVal BillType As Integer, ByVal PropertyType As Integer, _
         ByVal TaxYear As Integer, ByVal UserId As String, _
         ByVal PropertyId As Integer, ByVal AllOpen As Boolean, ByVal BillCategory As Integer, _
         ByRef TaxBillsBatch As OracleClient.OracleDataReader)
    Dim cmd As OracleCommand = Nothing
    Try
      Try
        ' Close the reader if it was open before - must be done before
        If Not TaxBillsBatch.IsClosed Then TaxBillsBatch.Close()
      Catch ex As Exception
      End Try
      Dim iAllOpen As Integer = 0
      If AllOpen Then iAllOpen = 1
      cmd = Commands.AppendBatch
      cmd.Parameters("pQueueType").Value = CharType(QueueType)
      cmd.Parameters("pTaxYear").Value = TaxYear
      cmd.Parameters("pAllOpen").Value = iAllOpen
      cmd.Parameters("pBillType").Value = BillType
      cmd.Parameters("pPropertyType").Value = PropertyType
      cmd.Parameters("pBatchSize").Value = _BatchSize
      cmd.Parameters("pPropertyId").Value = PropertyId
      cmd.Parameters("pUserId").Value = UserId
      cmd.Parameters("pBatchId").Value = BatchId
      cmd.Parameters("pCursor").Value = DBNull.Value
      cmd.Parameters("pPrintStatus").Value = BillCategory
      TaxBillsBatch = cmd.ExecuteReader
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Marks the Bills as Finished in the Print Status Table, and adds the Advance Bill Data and Rolls into the Prim Tax Bill.
  ''' </summary>
  ''' <param name="ApplicationType">String Identifying the Type of Batch Type is for Advance Payment Bill versus Property Tax Bill Records.</param>
  ''' <param name="Amount">Double Value for Tax Amounts</param>
  ''' <remarks></remarks>
  Private Sub FinishBills(Optional ByVal ApplicationType As String = "", Optional ByVal Amount As Double = -1)
    Dim cmd As OracleCommand = Nothing
    Try
      cmd = Commands.FinishBills
      cmd.Parameters("pBatchId").Value = _BatchId
      ' Both parameters are cleared first because the shared command still holds values from the
      ' last call.
      cmd.Parameters("pApplicationType").Value = DBNull.Value
      cmd.Parameters("pAmount").Value = DBNull.Value
      ' The application type is sent when it is non-empty or when Amount is above 0. Example: ("",
      ' 50) sends an empty string and 50.
      If ApplicationType.Length > 0 Or Amount > 0 Then
        cmd.Parameters("pApplicationType").Value = ApplicationType
      End If

      ' The default of -1 and a value of 0 both leave pAmount null.
      If Amount > 0 Then
        cmd.Parameters("pAmount").Value = Amount
      End If

      Dim tmp As String = String.Format("Parameters to FinishBills: pBatchId<{0}> pApplicationType<{1}> pAmount<{2}>", _
                                        cmd.Parameters("pBatchId").Value, _
                                        cmd.Parameters("pApplicationType").Value, _
                                        cmd.Parameters("pAmount").Value)
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Enables Marking of Queue Table as Complete yet with Zero Value Tax Calculations Bills.
  ''' </summary>
  ''' <param name="pBatchId">Integer of the Batch ID (defaults to Calculated Object Level _BatchId)</param>
  ''' <remarks></remarks>
  Public Sub MarkQueuePrinted(Optional ByVal pBatchId As Integer = -1)
    Dim cmd As OracleCommand = Nothing
    Try
      cmd = Commands.UpdateQueue
      ' -1 means this instance's current batch.
      If pBatchId = -1 Then
        cmd.Parameters("pBatchId").Value = _BatchId
      Else
        cmd.Parameters("pBatchId").Value = pBatchId
      End If
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub

#Region "Code Required for Implemented ITaxBillSchedule General Interface"
  Private Function GetTaxBillScheduleData(ByVal PropertyId As Integer, _
                                          ByVal TaxBill As Integer, _
                                          ByVal TaxYear As Integer, _
                                          ByVal EffectiveDate As Date) As DataSet
    ' Without an engine, every caller gets a DataSet with no tables.
    If InterfaceGetBillData Is Nothing Then Return New DataSet

    Return InterfaceGetBillData.GetSchedule(PropertyId, TaxBill, TaxYear, EffectiveDate)

  End Function

  ''' <summary>
  ''' Enables Setting of Fields based on returns from API for Schedule inclusion, ensure all field are declared and cleared within SQL record creation prior to this.
  ''' </summary>
  ''' <param name="PrintStatusReader">Current Pointed at record in PrintStatus table</param>
  ''' <param name="ResultDataTable">Schedule datatype corresponding to this tax bill year</param>
  ''' <remarks></remarks>
  Private Sub WriteTaxBillSchedule(ByRef PrintStatusReader As OracleDataReader, ByRef ResultDataTable As DataTable)
    Dim cmd As OracleCommand = Nothing
    Try
      ReportLib.DataRepository.dumpDataRow("TaxBillCalculator.StoreSampleSchedule", PrintStatusReader)
      ReportLib.DataRepository.dumpDataTable("TaxBillCalculator.StoreSampleSchedule", ResultDataTable)
      cmd = Commands.InsertSchedule
      cmd.Parameters("pBatchId").Value = _BatchId
      cmd.Parameters("pPrintStatusId").Value = PrintStatusReader("mPrintStatusId")
      cmd.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      cmd.Parameters("pPropertyId").Value = PrintStatusReader("mPropertyId")

      Dim line As Integer = 1
      Dim lastType As String = ""
      Dim runningType As String = ""
      ' The S1 tail block after the loop tests datepaid1.Year against 1900 to tell whether an S1
      ' row set it. This initial value and that test must be kept in step.
      Dim lastDate As New Date(599266080000000000L)
      Dim dueDate As New Date(599266080000000000L)
      Dim date01 As New Date(599266080000000000L)
      Dim date02 As New Date(599266080000000000L)
      Dim date03 As New Date(599266080000000000L)
      Dim datepaid1 As New Date(599266080000000000L)
      Dim date05 As New Date(599266080000000000L)
      Dim date06 As New Date(599266080000000000L)
      Dim ApplyPaymentsAgainstFirstInstallment As Decimal = 0


      '-----' BEGIN LOOKUP FOR LAST TAX YEAR WITH TAX SALE ACTIVITY
      Dim cmdGetTaxInfo As OracleCommand = Commands.GetTaxMessageInfo
      ' FROM SPROC ABOVE, PULL THESE VALUES AND ONLY WRITE S1 & S2 LINES (WITH LATER DATE) IF THE PINSHOWN... HAS S2 PART OF BILL
      ' read retrieval of most recent taxyear in YYYY format, determine value to compare on here

      Dim isInTaxSale As String
      Dim mostrecenttaxyear As Integer
      cmdGetTaxInfo.Parameters("pPropertyId").Value = PrintStatusReader("mPropertyId")
      cmdGetTaxInfo.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      cmdGetTaxInfo.ExecuteNonQuery()
      isInTaxSale = CType(cmdGetTaxInfo.Parameters("pIsInTaxSale").Value, String)
      ' pMostRecentTaxYear is an offset from 2000.
      mostrecenttaxyear = CType(cmdGetTaxInfo.Parameters("pMostRecentTaxYear").Value, Integer) + 2000
      '---- END - FINISH LOOKUP FOR LAST TAX YEAR


      For Each dr As DataRow In ResultDataTable.Select("", "mFlag,mDueDate")

        ' don't write these S1 & S2 lines if loop is writing old taxYears
        ' and there is no Tax sale records.
        If isInTaxSale = "Y" And CType(dr("mTaxYear"), Integer) <= mostrecenttaxyear Then Continue For

        ' Rows arrive sorted by mFlag then mDueDate, so all A rows come before S1 and S1 before
        ' S2, and the line numbering below depends on that order. When the property is in tax
        ' sale, only tax years later than the most recent tax-sale year reach this point.
        Dim totalDue As Double = NVLDouble(dr("NetAmountDue"))
        Dim dInterestsAndPenalties As Double
        Dim dDiscounts As Double
        Dim dHTC As Double
        Dim dATC As Double
        Dim dDeltaAmount As Double

        If CType(dr("mTaxYear"), Integer) < CType(PrintStatusReader("mTaxYear"), Integer) Then
          dDiscounts = 0
          dInterestsAndPenalties = 0
          dHTC = 0
          dATC = 0
          dDeltaAmount = 0
        Else
          dDiscounts = NVLDouble(dr("NetDiscounts"))
          dInterestsAndPenalties = NVLDouble(dr("NetIntAndPenalty"))
          dHTC = NVLDouble(dr("CityServiceCharge"))
          dATC = NVLDouble(dr("StateServiceCharge"))

          ' Worked example: interest and penalty 12, HTC 3, ATC 2 and discounts 5 give a delta of
          ' 12. With a net of 110, the original amount written below is 98. For years before the
          ' bill's year the delta is 0, so the original amount equals the net.
          dDeltaAmount = dInterestsAndPenalties + dHTC + dATC - dDiscounts
        End If


        ' set the variables for testing the date changes
        dueDate = CType(dr("mDueDate"), Date)
        ' if it's equal to the last date, we don't need to add it extra
        ' if it's not, go on, put in a new line
        If dueDate <> lastDate Then
          line += 1
          lastDate = dueDate
          ' skip line if it's the value we started out with
          Select Case line
            Case 2  ' S1
              date02 = CType(dr("mDueDate"), Date)
            Case 3
              date03 = CType(dr("mDueDate"), Date)
            Case 5
              date05 = CType(dr("mDueDate"), Date)
            Case 6
              date06 = CType(dr("mDueDate"), Date)
          End Select
        End If
        runningType = CType(dr("mFlag"), String)
        ' if lasttype is different from the one you're now getting, change the line count
        ' so that you can add more lines
        If runningType <> lastType Then
          Select Case runningType.ToUpper.Trim
            Case "A"
              line = 1
              date01 = CType(dr("mDueDate"), Date)
            Case "S1"
              line = 4
              datepaid1 = CType(dr("mDueDate"), Date)
            Case "S2"
              line = 7
            Case Else
              line = 1
          End Select
          lastType = runningType
        End If
        cmd.Parameters("pTaxDetailId").Value = dr("mTaxDetailId")
        cmd.Parameters("pType").Value = dr("mFlag")
        cmd.Parameters("pLine").Value = line
        cmd.Parameters("pDate").Value = dr("mDueDate")
        cmd.Parameters("pDeltaAmount").Value = dDeltaAmount
        cmd.Parameters("pNetAmount").Value = totalDue
        cmd.Parameters("pOriginalAmount").Value = totalDue - dDeltaAmount
        cmd.Parameters("pBill_Seq_Number").Value = dr("mSeqNo")

        ' Execute Command for each record.
        cmd.ExecuteNonQuery()

      Next

      ' Write S1 lines to the Tax Bill with the amount still due from the previous years, if any.
      If datepaid1.Year <> 1900 AndAlso YearsDataSet.Tables.Count > 0 Then

        '-----------------------------------------------------
        ' For 2010/06/30 PFR #5402-- Changes to logic for new message
        '-----------------------------------------------------
        'Check if previous year WAS ALREADY PAID-IN-FULL in previous year.  If yes, No extra information is given in new tax bill
        Dim previousNotPaid As Double = 0
        Dim balanceDueYear As Integer = 0

        For balanceDueYear = 0 To (YearsDataSet.Tables.Count - 1)
          If YearsDataSet.Tables(balanceDueYear).TableName.ToLower() = "years" Then
            'Since we read years ahead in time, we should disregard those values
            For Each drAmtDue As DataRow In YearsDataSet.Tables(balanceDueYear).Select("TaxYear < " & CType(PrintStatusReader("mTaxYear"), String))
              If Not CType(drAmtDue("Bill Status"), String).ToLower = "paid in full" Then
                previousNotPaid += CType(drAmtDue("Balance Due"), Decimal)
                ApplyPaymentsAgainstFirstInstallment += CType(drAmtDue("IP"), Decimal)
              End If
            Next
            Exit For
          End If
        Next

        If previousNotPaid <> 0 Then
          ' For the First Half or Whole year that has not been paid in full, as of current calculation
          ' Add these Amounts Together and don't waste so much logic on HALF YEAR, ONE YEAR AT A TIME.
          cmd.Parameters("pType").Value = "S1"

          ' skip history line
          cmd.Parameters("pDeltaAmount").Value = 0
          cmd.Parameters("pNetAmount").Value = previousNotPaid

          cmd.Parameters("pOriginalAmount").Value = previousNotPaid

          cmd.Parameters("pLine").Value = 4
          cmd.Parameters("pDate").Value = datepaid1
          cmd.ExecuteNonQuery()

          cmd.Parameters("pLine").Value = 5
          cmd.Parameters("pDate").Value = date05
          cmd.ExecuteNonQuery()

          cmd.Parameters("pLine").Value = 6
          cmd.Parameters("pDate").Value = date06
          cmd.ExecuteNonQuery()
        End If
      End If
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub
#End Region

#Region "Serial Statement from Queue Table for Initial Call - Base Level Non-Bill Types Non-ExtraCode"
  ''' <summary>
  ''' Enables Printing of Bill Detail Statement for TaxBill based on Print Status Records in Queue
  ''' </summary>
  ''' <param name="PrintStatusReader">Pointed at Record in Queue</param>
  ''' <param name="ResultDataSet">Based on Effective Date</param>
  ''' <param name="AllOpen">For Unified Single Tax Bill for All Open taxyear - year billtype properties.</param>
  ''' <remarks></remarks>
  Private Sub WriteTaxBillDetail(ByRef PrintStatusReader As OracleDataReader, ByRef ResultDataSet As DataSet, ByVal AllOpen As Boolean)
    Dim ResultDataTable As DataTable
    Dim line As Integer = 1
    Dim runningTaxYear As Integer = 0
    Dim cmd As OracleCommand = Nothing
    Dim totalAmount As Double = 0

    '-----' BEGIN LOOKUP FOR BAD CHECKS
    Dim cmdGetTaxInfo As OracleCommand
    Dim hasBadChecks As String
    Dim isInTaxSale As String
    Dim isScheduledForTaxSale As String
    Dim mostRecentTaxYear As Integer
    Dim currentFiscalYear As Integer

    Try
      currentFiscalYear = CType(PrintStatusReader("mTaxYear"), Integer)
      cmd = Commands.InsertStatement
      cmd.Parameters("pBatchId").Value = _BatchId
      cmd.Parameters("pPrintStatusId").Value = PrintStatusReader("mPrintStatusId")
      cmd.Parameters("pPropertyId").Value = PrintStatusReader("mPropertyId")
      ' For AllOpen, pTaxYear is left for each statement row to set.
      If Not AllOpen Then cmd.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      cmdGetTaxInfo = Commands.GetTaxMessageInfo

      cmdGetTaxInfo.Parameters("pPropertyId").Value = PrintStatusReader("mPropertyId")
      cmdGetTaxInfo.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      cmdGetTaxInfo.ExecuteNonQuery()
      hasBadChecks = CType(cmdGetTaxInfo.Parameters("pHasBadChecks").Value, String)
      isInTaxSale = CType(cmdGetTaxInfo.Parameters("pIsInTaxSale").Value, String)
      isScheduledForTaxSale = CType(cmdGetTaxInfo.Parameters("pIsScheduledForTaxSale").Value, String)
      mostRecentTaxYear = CType(cmdGetTaxInfo.Parameters("pMostRecentTaxYear").Value, Integer)

      If isInTaxSale = "Y" Then
        ' pMostRecentTaxYear comes back as an offset from 2000. Example: an output of 7 makes 2007
        ' the tax-sale year, so years up to 2007 are kept out of the base total.
        iTaxSaleYear = mostRecentTaxYear + 2000
      Else
        iTaxSaleYear = -1
      End If


      ResultDataTable = ResultDataSet.Tables("TaxDetailLine")

      ' A year is written each time mTaxYear differs from the previous row's. If the rows are not
      ' grouped by year, the same year can be written more than once and added to the total twice.
      For Each lineRow As DataRow In ResultDataTable.Rows
        ' if the taxyear has changed, write the results
        ' from the previous tax year

        If CType(lineRow("mTaxYear"), Integer) <> runningTaxYear Then
          ' set new running tax year
          runningTaxYear = CType(lineRow("mTaxYear"), Integer)

          ' Line and totalAmount are passed ByRef and accumulate across the calls for each year.
          WriteTaxBillLineItemsByYear(ResultDataSet, currentFiscalYear, runningTaxYear, totalAmount, line, AllOpen)
        End If
      Next

      ' create black bar if it is time
      If line = 24 Or line = 48 Then
        cmd.Parameters("pLine").Value = line
        line += 1
        ' no black bar needed ... apprently this code was changed in
        ' InsertTotalBarLine instead.
      End If
      ' display Base Total
      If AllOpen Then
        cmd.Parameters("pTaxYear").Value = 0
      Else
        cmd.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      End If
      ' pLine gets the current line and line advances before the bar is written. The bar therefore
      ' takes this line and the base total takes the next one.
      cmd.Parameters("pLine").Value = line
      line += 1

      ' Insert Blank Total Bar Line before the Big Statement Total Under the Column
      InsertTotalBarLine()

      ' Add Statement tax year to Base Total
      cmd.Parameters("pLine").Value = line
      Dim billtype As Integer = CInt(PrintStatusReader("mbilltype"))
      Dim res As String = ""
      Dim descr As String = ""
      Select Case billtype
        Case 15600
          res = "Real Property Tax Levy"
          ' The range runs from July 1 of the year before mTaxYear to June 30 of mTaxYear.
          descr = "July 1, " & CStr(CInt(PrintStatusReader("mTaxYear")) - 1) & " to June 30, " & CStr(PrintStatusReader("mTaxYear"))
        Case 15601
          res = "Real Property Part Year"
          descr = ""
        Case 15602
          res = "Utility Property"
          descr = ""
        Case 15603
          res = "Personal Property Tax Levy"
          descr = "July 1, " & CStr(CInt(PrintStatusReader("mTaxYear")) - 1) & " to June 30, " & CStr(PrintStatusReader("mTaxYear"))
        Case 15604
          res = "Special Benefit District Surcharge"
          descr = "July 1, " & CStr(CInt(PrintStatusReader("mTaxYear")) - 1) & " to June 30, " & CStr(PrintStatusReader("mTaxYear"))
        Case 15605
          res = "Real Property/Special Benefit Part Year"
          descr = ""
        ' This bill type leaves descr empty, so the description is "Base Total" followed by two
        ' spaces.
        Case 15606
          res = ""
        Case Else
          res = "Real Property Tax Levy"
          descr = ""
      End Select

      ' The Bill Total Will Represent the Delinquent Tax Amount for those
      ' taxyears which have not been applied for TaxYearPayment XXXX Descr.
      ' for all years for which Payments are due.

      If AllOpen Then
        cmd.Parameters("pDescr").Value = "Base Total"
      Else
        cmd.Parameters("pDescr").Value = "Base Total " & res & " " & descr
      End If

      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      ' totalAmount is the sum of the year nets that WriteTaxBillLineItemsByYear added, covering
      ' only years after the tax-sale year.
      cmd.Parameters("pAmount").Value = totalAmount

      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pFundId").Value = DBNull.Value
      cmd.Parameters("pFundType").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pPaymentId").Value = DBNull.Value

      ' execute command
      cmd.ExecuteNonQuery()

      'gets the messages to be printed on the bill and inserts them into the database
      AddMessages(line, CInt(PrintStatusReader("mPropertyId")), currentFiscalYear, CInt(PrintStatusReader("mPrintStatusId")), AllOpen, ResultDataTable)
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Builds one statement year in a typed StatementTable, sorts it by BillType then PrintOrder, and
  ''' writes the non-zero rows. It then adds the year's signed net to Total through the ByRef
  ''' argument, unless the year is at or before iTaxSaleYear. Line is also ByRef, so numbering
  ''' continues across years.
  ''' </summary>
  Private Sub WriteTaxBillLineItemsByYear(ByVal ResultDataSet As DataSet, ByVal BillTaxYear As Integer, _
                                          ByVal StatementTaxYear As Integer, ByRef Total As Double, ByRef Line As Integer, _
                                          Optional ByVal AllOpen As Boolean = False)

    Dim bInsert As Boolean = True
    Dim BillBoundary As Double = 0
    ' Allocation of Space for Variables and DataTables for Transfer.
    Dim dtBalanceDueTable As DataTable
    Dim dtTaxDetail As DataTable
    Dim dtTaxIntandPenaltyDetailGroup As DataTable
    Dim dtPayment As DataTable
    Dim dtPaymentDetail As DataTable = Nothing
    Dim dtTaxDetailLines As DataTable
    Dim FundType As Integer
    Dim rows() As DataRow
    Dim drNew As TaxBillStatement.StatementTableRow = Nothing
    Dim dNominalOverAmount As Double
    Dim cmd As OracleCommand = Nothing

    Try

      ' Allocation Part I.
      '====================
      dtTaxDetail = ResultDataSet.Tables("TaxDetail")
      Dim statusreader As New TaxBillStatement()
      dtTaxDetailLines = ResultDataSet.Tables("TaxDetailLine")
      For Each row As DataRow In dtTaxDetailLines.Select("mTaxYear = " & StatementTaxYear)
        drNew = statusreader.StatementTable.NewStatementTableRow

        Try
          FundType = CInt(row("mFundType"))
        Catch ex As Exception
          FundType = 0
          If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
            Throw ex
          End If
        End Try
        drNew.FundType = FundType

        ' Negate the Credit Values here .. starting with the 2005-2006 Tax Bill Corrections.
        ' NOTES: 400 CREDIT TAX BILL LINE ITEM
        If FundType = 400 Then
          ' Credit lines of fund type 400 are stored negative, so summing the statement rows gives
          ' the net amount.
          drNew.Amount = -NVLDouble(row("mFundFlatTax"))
        Else
          drNew.Amount = NVLDouble(row("mFundFlatTax"))
        End If

        ' Rate is set only for fund type 100, and assessment only for types 100 and 200.
        If FundType = 100 Then
          drNew.Rate = CDec(row("mTaxRate"))
        End If
        If FundType = 100 Or FundType = 200 Then
          drNew.Assessment = CDec(row("mTaxBasis"))
        End If
        drNew.RecordType = "TaxDetailLine"
        ' Goes through the GetTaxYear cache, which also widens pFromYear and pToYear.
        drNew.TaxYear = GetTaxYear(CInt(row("mTaxDetailId")), dtTaxDetail)
        drNew.PropertyId = CLng(row("mPropertyID"))
        drNew.Descr = CStr(row("mLongName"))

        drNew.TaxDetailLineId = NVLLong(row("mTaxDetailLineId"))
        drNew.TaxDetailId = NVLLong(row("mTaxDetailId"))

        drNew.FundProfileId = CLng(row("mFundProfileId"))

        drNew.FundId = CLng(row("mFundId"))

        drNew.PrintOrder = CLng(row("mPrintOrder"))
        drNew.BillType = CLng(row("mBillType"))

        ' Rows whose amount rounds to zero at two decimals are dropped. Math.Round on Decimal
        ' rounds half to even, so 0.004 and 0.005 both become 0.00 and are dropped, while 0.006 is
        ' kept. The same test guards every AddStatementTableRow and ExecuteNonQuery in this file.
        If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)

        ' if special benefit tax, add it in
        If (CInt(row("mBillType")) = 15604 _
            Or CInt(row("mBillType")) = 15605 _
            Or CInt(row("mBillType")) = 15606) Then
          ' Any spec-ben bill type line marks the whole bill as SpecBen. The flag is cleared only
          ' at the start of the next bill in WriteTaxBill.
          IsSpecBen = True
          ' if this line is affected by the homeowner tax credit
          If CDec(row("mFundNetTax")) <> CDec(row("mFundFlatTax")) Then
            ' add a line that shows what the homeowner tax credit saved
            ' the property owner
            drNew = statusreader.StatementTable.NewStatementTableRow
            Try
              FundType = CInt(row("mFundType"))
            Catch ex As Exception
              FundType = 0
              If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
                Throw ex
              End If
            End Try
            drNew.FundType = FundType
            ' The offset row carries minus mFundFlatTax. Example: flat tax 100 and net tax 80 give
            ' rows of +100 and -100 for the fund.
            drNew.Amount = -NVLDouble(row("mFundFlatTax"))
            drNew.Rate = 0      ' fake rate must be set for SelectionCriteria.
            drNew.Assessment = 0    ' fake assessment must be set for SelectionCriteria.
            drNew.RecordType = "TaxDetailLine"
            drNew.TaxYear = GetTaxYear(CInt(row("mTaxDetailId")), dtTaxDetail)

            drNew.PropertyId = CInt(row("mPropertyID"))
            drNew.Descr = String.Format("{0} not owed due to Homeowner Tax Credit", row("mLongName").ToString.Trim)
            drNew.TaxDetailLineId = NVLLong(row("mTaxDetailLineId"))
            ' added tax detail ID
            drNew.TaxDetailId = NVLLong(row("mTaxDetailId"))
            drNew.FundProfileId = CInt(row("mFundProfileId"))
            drNew.FundId = CInt(row("mFundId"))
            drNew.PrintOrder = CInt(row("mPrintOrder"))
            drNew.BillType = CInt(row("mBillType"))

            If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)

          End If
        End If

      Next
      dNominalOverAmount = 0
      ' Allocate Overpayments Due to Rounding - This is a new addition as of 08/30/2006
      '=================================================================================

      ' Allocate Overpayment Due to Miscalculation.
      dtTaxIntandPenaltyDetailGroup = ResultDataSet.Tables("OverPayment")

      ' Each matching overpayment becomes a negative row. Example: an mAmount of 25 gives -25.
      ' BillType Int32.MaxValue sorts it after every real bill type.
      For Each row As DataRow In dtTaxIntandPenaltyDetailGroup.Select("mTaxYear = " & StatementTaxYear & " AND mOPStatusDetail in (33100, 33104, 33101, 33102)")
        dNominalOverAmount = 0
        ' 33104 - Processed and Distributed Overpayment
        ' 33102 - DistributedLinear OverPayment
        dNominalOverAmount = -NVLDouble(row("mAmount"))
        If dNominalOverAmount <> 0 Then
          drNew = statusreader.StatementTable.NewStatementTableRow
          drNew.RecordType = "OverPayment"
          drNew.Amount = dNominalOverAmount

          drNew.TaxYear = CInt(row("mTaxYear"))
          drNew.PropertyId = CInt(row("mPropertyId"))
          drNew.Descr = "Overpayment"

          ' PrintOrder 80 matches the refund rows written further down.
          drNew.PrintOrder = 80
          drNew.BillType = Int32.MaxValue
          If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)

        End If
      Next

      Dim GroupBillType As Integer = 0
      Dim timeToInsert As Boolean = False
      Dim InterestAndPenaltyAmount As Double = 0
      Dim Counter As Integer = 0
      Dim currentRecord As Integer = 1
      Dim PendingAmount As Double = 0
      Dim CTBillType As Integer = 0
      Dim PendingBillType As Integer = 0
      Dim CTTaxYear As Integer = 0
      Dim PendingTaxYear As Integer = 0
      Dim CTPropertyId As Integer = 0
      Dim PendingPropertyId As Integer = 0
      Dim CURFlag As String = String.Empty
      'First Installment should be true only once per statement,
      ' this is an exlpicit boolean variable to let the script move on.
      Dim FirstInstallmentPrinted As Boolean = False
      Dim SecondInstallmentPrinted As Boolean = False
      Dim spliceFirstHalf As Boolean = False
      dtBalanceDueTable = ResultDataSet.Tables("BalanceDueTable")
      ' True when the statement year has any S1 rows. In that case, groups other than S1 and S2 do
      ' not by themselves trigger an interest line.
      If dtBalanceDueTable.Select("mTaxYear = " & StatementTaxYear & " AND mFlag = 'S1'").Length > 0 Then
        spliceFirstHalf = True
      End If

      rows = dtBalanceDueTable.Select("mTaxYear = " & StatementTaxYear, "mBillType,mDueDate,mFlag")

      ' now look at the schedule DataTable and add up the bold data.

      For Each rTotal As DataRow In rows

        If currentRecord = 1 Then
          GroupBillType = CInt(rTotal("MBillType"))
          CURFlag = CType(rTotal("mFlag"), String)
        End If

        ' A group is one bill type and flag. When the group changes, the pending interest and
        ' penalty is released only for the first S1 group and the first S2 group. For other flags
        ' it is released only when the year has no S1 rows. With S1 present, an A group keeps
        ' whatever timeToInsert already held.
        If Not GroupBillType = CInt(rTotal("MBillType")) Or Not CURFlag = CType(rTotal("mFlag"), String) Then
          'Capture IntandPenalties by Tax File
          ' Check IF First Installment for a Taxyear has been printed already
          ' If not it is true that Insert of the NI should happen
          ' otherwise the insert of NI should not happen
          If CURFlag = "S1" Then
            If Not FirstInstallmentPrinted Then
              FirstInstallmentPrinted = True
              timeToInsert = True
            Else
              timeToInsert = False
            End If
          ElseIf CURFlag = "S2" Then
            If Not SecondInstallmentPrinted Then
              SecondInstallmentPrinted = True
              timeToInsert = True
            Else
              timeToInsert = False
            End If
          ElseIf Not spliceFirstHalf Then
            timeToInsert = True
          End If
          GroupBillType = CInt(rTotal("MBillType"))

          PendingAmount = InterestAndPenaltyAmount
          PendingBillType = CTBillType
          PendingTaxYear = CTTaxYear
          PendingPropertyId = CTPropertyId
          CURFlag = CType(rTotal("mFlag"), String)

        End If
        ' Only rows due on or before today are counted. IntAndPenalty is preferred over
        ' NetIntAndPenalty, and each qualifying row replaces the amount rather than adding to it,
        ' so the last due row of the group wins.
        If CDate(rTotal("mDueDate")).Date <= dtmCurrent.Date Then
          If rTotal("IntAndPenalty") IsNot System.DBNull.Value Then
            InterestAndPenaltyAmount = CType(rTotal("IntAndPenalty"), Decimal)
            CTBillType = CInt(rTotal("mBillType"))
            CTTaxYear = CInt(rTotal("mTaxYear"))
            CTPropertyId = CInt(rTotal("mPropertyID"))
          ElseIf rTotal("NetIntAndPenalty") IsNot System.DBNull.Value Then
            InterestAndPenaltyAmount = CType(rTotal("NetIntAndPenalty"), Decimal)
            CTBillType = CInt(rTotal("mBillType"))
            CTTaxYear = CInt(rTotal("mTaxYear"))
            CTPropertyId = CInt(rTotal("mPropertyID"))
          Else
            CTBillType = CInt(rTotal("mBillType"))
          End If


        End If

        ' The last row always releases the current group, so the final group's interest is written
        ' even without a following group change.
        If currentRecord = rows.Length Then
          timeToInsert = True
          PendingAmount = InterestAndPenaltyAmount
          PendingBillType = CTBillType
          PendingTaxYear = CTTaxYear
          PendingPropertyId = CTPropertyId
        End If

        ' Only a positive pending amount produces a row. Negative or zero interest and penalty
        ' never appears on the statement. PrintOrder 41 places it within its bill type group.
        If PendingAmount > 0 And timeToInsert Then
          drNew = statusreader.StatementTable.NewStatementTableRow
          drNew.RecordType = "InterestAndPenalty"
          drNew.Amount = PendingAmount
          drNew.TaxYear = PendingTaxYear
          Select Case PendingBillType
            Case 15601, 15605, 15606 'Billtypes with half and full year bills specified.
              If Not rTotal("BillSubtype") Is DBNull.Value Then
                Select Case Trim(CType(rTotal("BillSubtype"), String))
                  Case "H"
                    drNew.Descr = "Interest & Penalty For January - June"
                  Case "Q"
                    drNew.Descr = "Interest & Penalty For April - June"

                  Case "T"
                    drNew.Descr = "Interest & Penalty For October - June"

                  Case "F"
                    drNew.Descr = "Interest & Penalty For July - June"
                  Case Else
                    drNew.Descr = "Interest & Penalty For Partial Year"
                End Select
              Else
                drNew.Descr = "Interest & Penalty For Partial Year"
              End If
            Case Else
              drNew.Descr = "Interest & Penalty"

          End Select
          drNew.PropertyId = PendingPropertyId
          drNew.PrintOrder = 41
          drNew.BillType = PendingBillType
          If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)

          timeToInsert = False
          PendingAmount = 0
          PendingBillType = 0
          PendingTaxYear = 0
          PendingPropertyId = 0
        End If

        currentRecord += 1
      Next

      ' Allocate Payments for the Statement for the StatementTaxYear and Reset the Balance Due.

      dtPayment = ResultDataSet.Tables("Payment")
      ' This starts from the pending property id, which is 0 after a release. It is replaced by
      ' the payment rows, or by the detail lines further down.
      Dim iPropertyID As Integer = PendingPropertyId


      Dim PaymentTaxYear As Integer = StatementTaxYear
      Dim insertAmount As Double = 0
      Dim LastPayment As DateTime

      ' The month and day are both 01, so the result does not depend on whether the culture reads
      ' month or day first. It stays unchanged when the year has no payments, and the payment line
      ' then shows that date.
      LastPayment = Date.Parse("01/01/1900")


      Dim TotalNominalOver As Double = 0

      For Each row As DataRow In dtPayment.Select("mTaxYear = " & StatementTaxYear)
        '========================================================
        ' For Overpayment (RoundAdj) Write into Output Table.
        '=======================================================
        ' Add Nominal Overpayment to r TotalNominalOver Accumulator.
        '========================================================
        If Not row("mOverNominalFee") Is DBNull.Value Then
          Dim dThisNominalOver As Double = 0
          dThisNominalOver = Convert.ToDouble(row("mOverNominalFee"))

          If dThisNominalOver > 0 Then
            drNew = statusreader.StatementTable.NewStatementTableRow
            drNew.RecordType = "Nominal Over"
            drNew.Amount = dThisNominalOver

            drNew.TaxYear = CInt(row("mTaxYear"))
            drNew.PropertyId = CInt(row("mPropertyId"))
            drNew.Descr = "Nominal Over"

            drNew.PaymentId = NVLLong(row("mPaymentId"))
            drNew.PrintOrder = 81
            drNew.BillType = CTBillType
            If PendingBillType > 0 Then
              drNew.BillType = PendingBillType
            End If

            If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)
            TotalNominalOver += dThisNominalOver
          End If
        End If
        iPropertyID = CInt(row("mPropertyId"))
        PaymentTaxYear = CInt(row("mTaxYear"))

        ' subtract out the amount paid
        insertAmount -= NVLDouble(row("mAmt_Paid"))


        ' FIND LAST PAYMENT DATE
        Dim PaymentDate As DateTime
        PaymentDate = Date.Parse(CStr(row("mEffective_Date")))
        If PaymentDate > LastPayment Then LastPayment = PaymentDate

        ' find discounts on the payments
        dtPaymentDetail = ResultDataSet.Tables("PaymentDetail")
        For Each lnDiscount As DataRow In dtPaymentDetail.Select("mPaymentID = " & CStr(row("mPaymentID")) & " AND mErnDiscount > 0")
          ' add a row to show the discounts taken.
          drNew = statusreader.StatementTable.NewStatementTableRow
          drNew.RecordType = "Discount"
          'NOTES: DISCOUNT LINE ITEM - 400
          ' Negate the Discount Value
          drNew.Amount = -NVLDouble(lnDiscount("mErnDiscount"))
          drNew.TaxYear = CInt(row("mTaxYear"))
          drNew.PropertyId = CInt(row("mPropertyId"))
          drNew.Descr = "Discount"
          drNew.PaymentId = NVLLong(row("mPaymentId"))

          drNew.PrintOrder = 40
          drNew.BillType = CTBillType
          If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)
        Next
      Next

      ' Allocate Total Payments
      '================================================================'
      ' Find All Payments on the Current Property in TaxDetailline.
      '================================================================
      insertAmount = 0
      ' insertAmount restarts at zero just above and is rebuilt from the PaymentDetail rows linked
      ' to this year's detail lines. Nominal overages, refunds without a matching payment, and
      ' payments filed under other tax years are then added to it.
      For Each lineRow As DataRow In dtTaxDetailLines.Select("mTaxYear = " & StatementTaxYear)
        If iPropertyID = 0 AndAlso lineRow("mPropertyId") IsNot DBNull.Value Then
          iPropertyID = Convert.ToInt32(lineRow("mPropertyId"))
        End If
        Dim whereClause As String = String.Format("mTaxDetailLineId = {0}", lineRow("mTaxDetailLineId"))
        ' need a check here for no taxdetaillineid
        If Not dtPaymentDetail Is Nothing Then
          'find all payment details for the current TaxDetailLineId
          For Each foundRowDetail As DataRow In dtPaymentDetail.Select(whereClause)
            insertAmount += NVLDouble(foundRowDetail("mAmount"))
          Next
        End If
      Next
      insertAmount += TotalNominalOver

      ' Go through the Overpayments for the Current TaxYear and Add to
      ' the BillTotal that is being Summed.
      'PFR #5402- Amount to be added if there are overpayments for the year
      '================================================
      Dim oracurrentid As String

      ' Refund statuses whose payment id is not in the Payment table are added back into the
      ' payment total.
      For Each openrow As DataRow In dtTaxIntandPenaltyDetailGroup.Select(String.Format("mOpStatusDetail in (33102, 33104) and mTaxYear = {0}", StatementTaxYear))
        oracurrentid = CStr(openrow("mPaymentId"))
        If dtPayment.Select(String.Format("mPaymentId = {0}", oracurrentid)).Length = 0 AndAlso openrow("mAmount") IsNot DBNull.Value Then
          'Record is an FBNA Refund ... Add Back
          insertAmount += Convert.ToDouble(openrow("mAmount"))
        End If
      Next

      insertAmount += getPaymentTotalForPriorTaxYears(ResultDataSet, StatementTaxYear)

      ' The payment row is the negated total. Example: detail payments of 300 plus a nominal
      ' overage of 5 give -305. For AllOpen it also subtracts dNominalOverAmount, which holds only
      ' the negated mAmount of the last matching OverPayment row from the loop above.
      If insertAmount <> 0 Then

        drNew = statusreader.StatementTable.NewStatementTableRow
        If AllOpen Then
          Dim totalAmount As Double = 0
          totalAmount = -NVLDouble(insertAmount) + -dNominalOverAmount
          drNew.Amount = totalAmount
        Else
          drNew.Amount = -NVLDouble(insertAmount)
        End If
        drNew.RecordType = "Payment"
        drNew.TaxYear = PaymentTaxYear
        drNew.PropertyId = iPropertyID
        drNew.Descr = String.Format("TOTAL PMTS RECEIVED TOWARDS THIS BILL THRU {0}", LastPayment.ToShortDateString)
        ' PrintOrder 71000 with BillType Int32.MaxValue sorts the payment total after every other
        ' line.
        drNew.PrintOrder = 71000
        drNew.BillType = Int32.MaxValue
        If Decimal.Compare(Math.Round(CDec(drNew.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drNew)

      End If


      ' Example: a StatementTaxYear of 2010 gives "mTaxYear = 2010 AND mOPStatusDetail in ( 33104,
      ' 33102 ) ".
      Dim overpayquery As String = String.Format("mTaxYear = {0} " _
                                     & "AND mOPStatusDetail in ( {1}, {2} ) ", _
                                     StatementTaxYear, _
                                     33104, _
                                     33102)

      For Each overpay_row As DataRow In dtTaxIntandPenaltyDetailGroup.Select(overpayquery)

        Dim drOverpay As TaxBillStatement.StatementTableRow = statusreader.StatementTable.NewStatementTableRow
        drOverpay.RecordType = "Overpayment"
        drOverpay.TaxYear = StatementTaxYear


        drOverpay.Amount = -CType(overpay_row("mAmount"), Decimal)
        drOverpay.BillType = CTBillType
        drOverpay.PropertyId = CInt(overpay_row("mPropertyId"))

        drOverpay.PrintOrder = 80
        Select Case CInt(overpay_row("mOPStatusDetail"))
          Case 33104
            drOverpay.Descr = "Refund Distributed"
          Case 33102
            drOverpay.Descr = "Refund Processed"
        End Select
        If Decimal.Compare(Math.Round(CDec(drOverpay.Amount), 2), 0) <> 0 Then statusreader.StatementTable.AddStatementTableRow(drOverpay)

      Next


      Try
        cmd = Commands.InsertStatement

        ' For AllOpen, years before the bill's year are not itemised. Only the single DELINQUENT
        ' or CREDIT line below is written, carrying the year's net.
        If StatementTaxYear < BillTaxYear Then
          If AllOpen Then
            bInsert = False
          End If
        End If

        For Each row As DataRow In statusreader.StatementTable.Select("", "BillType, PrintOrder")
          Dim srow As TaxBillStatement.StatementTableRow = CType(row, TaxBillStatement.StatementTableRow)
          ' BillBoundary sums every sorted row, including ones that are skipped because bInsert is
          ' False or because they round to zero.
          BillBoundary += srow.Amount
          ' create black bar if it is time
          If (Line = 24 Or Line = 48) Then
            ' no black bar needed ... apprently this code was changed in InsertTotalBarLine instead.
            cmd.Parameters("pLine").Value = Line
            Line += 1
          End If
          cmd.Parameters("pTaxYear").Value = srow.TaxYear
          cmd.Parameters("pDescr").Value = srow.Descr
          cmd.Parameters("pPropertyId").Value = NVLDoubleNullZero(srow.PropertyId)
          cmd.Parameters("pAmount").Value = NVLDoubleNullZero(srow.Amount)
          cmd.Parameters("pRate").Value = NVLDoubleNullZero(srow.Rate)
          cmd.Parameters("pAssessment").Value = NVLDoubleNullZero(srow.Assessment)
          cmd.Parameters("pFundProfileId").Value = NVLDoubleNullZero(srow.FundProfileId)
          cmd.Parameters("pFundId").Value = NVLDoubleNullZero(srow.FundId)
          cmd.Parameters("pFundType").Value = NVLDoubleNullZero(srow.FundType)
          cmd.Parameters("pTaxDetailLineId").Value = NVLDoubleNullZero(srow.TaxDetailLineId)
          cmd.Parameters("pTaxDetailId").Value = NVLDoubleNullZero(srow.TaxDetailId)
          cmd.Parameters("pPaymentId").Value = NVLDoubleNullZero(srow.PaymentId)
          ' Line advances for every sorted row, including rows that are not inserted because they
          ' round to zero or because bInsert is False. The printed statement can therefore have
          ' gaps in its line numbers.
          cmd.Parameters("pLine").Value = Line
          Line += 1
          ' insert this row if it is not equal to zero
          If bInsert Then
            If Decimal.Compare(Math.Round(CDec(srow.Amount), 2), 0) <> 0 Then
              cmd.ExecuteNonQuery()
            End If
          End If
        Next

        If bInsert = False And Not BillBoundary = 0 Then

          If Line = 24 Or Line = 48 Then
            ' no black bar needed ... apprently this code was changed in InsertTotalBarLine instead.
            cmd.Parameters("pLine").Value = Line
            Line += 1
          End If
          cmd.Parameters("pTaxYear").Value = StatementTaxYear
          ' A positive year net prints as delinquent charges and marks the bill delinquent. A
          ' negative net prints as a credit. A zero net writes nothing.
          If BillBoundary > 0 Then
            cmd.Parameters("pDescr").Value = "DELINQUENT CHARGES FOR TAX YEAR " & CStr(StatementTaxYear)
            IsDelinquent = True
          Else
            cmd.Parameters("pDescr").Value = "CREDIT FROM TAX YEAR " & CStr(StatementTaxYear)
          End If

          cmd.Parameters("pAssessment").Value = DBNull.Value
          cmd.Parameters("pRate").Value = DBNull.Value
          cmd.Parameters("pAmount").Value = BillBoundary
          cmd.Parameters("pFundProfileId").Value = DBNull.Value
          cmd.Parameters("pFundId").Value = DBNull.Value
          cmd.Parameters("pFundType").Value = DBNull.Value
          cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
          cmd.Parameters("pTaxDetailId").Value = DBNull.Value
          cmd.Parameters("pPaymentId").Value = DBNull.Value
          cmd.Parameters("pLine").Value = Line
          Line += 1
          ' insert this row if it is not equal to zero
          If Decimal.Compare(Math.Round(CDec(BillBoundary), 2), 0) <> 0 Then
            cmd.ExecuteNonQuery()
          End If
        End If
        ' Years up to and including the tax-sale year are left out of the base total. With
        ' iTaxSaleYear at -1, every year is added.
        If StatementTaxYear > iTaxSaleYear Then
          Total += BillBoundary
        End If
        ' Only failures inside this inner Try are dumped. Exceptions raised while the statement
        ' table is built reach the outer handler, which does not dump the command.
        Return

      Catch ex As Exception
        ReportConfiguration.dumpCommand(cmd)
        If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
          Throw ex
        End If
        Return
      End Try
    Catch ex As Exception
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try

  End Sub
#End Region

  ''' <summary>
  ''' Writes a "---" row at the current pLine for the batch, bill and property already on the shared
  ''' command. It sets pTaxYear to 0 and leaves it there for the next writer.
  ''' </summary>
  Private Sub InsertTotalBarLine()
    Dim cmd As OracleCommand = Nothing
    Try
      cmd = Commands.InsertStatement
      cmd.Parameters("pTaxYear").Value = 0
      cmd.Parameters("pDescr").Value = "---"
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pAmount").Value = DBNull.Value
      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pFundId").Value = DBNull.Value
      cmd.Parameters("pFundType").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pPaymentId").Value = DBNull.Value
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Writes an empty row at the current pLine without changing pLine. Callers that want several
  ''' blank lines get them all at one line number. It sets pTaxYear to 0 and leaves it there.
  ''' </summary>
  Private Sub InsertBlankLine()
    Dim cmd As OracleCommand = Nothing
    Try
      cmd = Commands.InsertStatement
      cmd.Parameters("pDescr").Value = DBNull.Value
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pAmount").Value = DBNull.Value
      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pFundId").Value = DBNull.Value
      cmd.Parameters("pFundType").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pPaymentId").Value = DBNull.Value
      cmd.Parameters("pTaxYear").Value = 0
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub
#End Region

#Region "Tax Advance Payment Bill Methods and Support (Should be Obsolete with it's removal from RptTaxBill 6/6/2006)"
  Private Sub WriteAdvancePaymentTaxBillDetail(ByRef PrintStatusReader As OracleDataReader, _
        ByRef ResultDataSet As DataSet)
    Dim cmd As OracleCommand = Nothing
    Dim dtOverPayment As DataTable
    Try
      cmd = Commands.InsertStatement
      cmd.Parameters("pBatchId").Value = _BatchId
      ReportLib.DataRepository.dumpDataRow("TaxBillCalculator.StoreSampleLayawayStatement", PrintStatusReader)
      cmd.Parameters("pPrintStatusId").Value = PrintStatusReader("mPrintStatusId")
      cmd.Parameters("pTaxYear").Value = PrintStatusReader("mTaxYear")
      cmd.Parameters("pPropertyId").Value = PrintStatusReader("mPropertyId")


      dtOverPayment = ResultDataSet.Tables("OverPayment")
      ReportLib.DataRepository.dumpDataTable("TaxBillCalculator.StoreSampleLayawayStatement", dtOverPayment)

      Dim dTotalAdvPayments As Double = 0

      ' figure out which line we need to start with
      Dim lineNum As Integer = 1

      ' loop through overpayments, and add them
      dtOverPayment = ResultDataSet.Tables("OverPayment")

      For Each foundRow As DataRow In dtOverPayment.Rows
        ' if we have our adv payment overpayment status detail type
        If 33103 = CInt(foundRow("MOPSTATUSDETAIL")) Then
          cmd.Parameters("pLine").Value = lineNum
          lineNum += 1
          Dim dt As Date = Date.Parse(CStr(foundRow("mBegEffDate")))
          cmd.Parameters("pDescr").Value = String.Format("Advance Payment Received on {0}", dt.ToShortDateString)
          cmd.Parameters("pAssessment").Value = DBNull.Value
          cmd.Parameters("pRate").Value = DBNull.Value
          cmd.Parameters("pAmount").Value = NVLDouble(foundRow("mAmount"))
          dTotalAdvPayments += NVLDouble(foundRow("mAmount"))

          cmd.Parameters("pFundProfileId").Value = DBNull.Value
          cmd.Parameters("pFundId").Value = DBNull.Value
          cmd.Parameters("pFundType").Value = DBNull.Value
          cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
          cmd.Parameters("pTaxDetailId").Value = DBNull.Value
          cmd.Parameters("pPaymentId").Value = NVLLong(foundRow("mPaymentId"))
          ' execute command
          cmd.ExecuteNonQuery()
        End If
      Next

      ' display total advance payments to date
      If dTotalAdvPayments > 0 Then
        ' insert blank row
        cmd.Parameters("pLine").Value = lineNum
        lineNum += 1
        InsertTotalBarLine()
        cmd.Parameters("pLine").Value = lineNum
        cmd.Parameters("pDescr").Value = "Total Advance Payments to Date"

        cmd.Parameters("pAssessment").Value = DBNull.Value
        cmd.Parameters("pRate").Value = DBNull.Value
        cmd.Parameters("pAmount").Value = dTotalAdvPayments

        cmd.Parameters("pFundProfileId").Value = DBNull.Value
        cmd.Parameters("pFundId").Value = DBNull.Value
        cmd.Parameters("pFundType").Value = DBNull.Value
        cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
        cmd.Parameters("pTaxDetailId").Value = DBNull.Value
        cmd.Parameters("pPaymentId").Value = DBNull.Value
        ' execute command (moved up)
        cmd.ExecuteNonQuery()
      End If

    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub
#End Region

#Region "Tax Bill Creation Supporting Methods"

  ' ad types
  ' 100 TaxTax
  ' 200 TaxCharge
  ' 300 TaxIntandPenalty
  ' 400 TaxCredit
  ' 500 TaxOther

  Private Function GetTaxYear(ByVal TaxDetailId As Integer, _
  ByRef dt As DataTable) As Integer

    ' Caches by TaxDetailId across bills. A first call with id 0 returns 0 without a lookup.
    If Not lastTaxDetailId = TaxDetailId Then
      Dim rows() As DataRow = dt.Select("MTAXDETAILID = " & TaxDetailId)
      If rows.Length > 0 Then
        lastTaxYear = CInt(rows(0)("MTAXYEAR"))
      Else
        lastTaxYear = 0
      End If
      lastTaxDetailId = TaxDetailId

      ' set the min and max tax year variables
      If lastTaxYear < pFromYear Then
        pFromYear = lastTaxYear
      End If
      If lastTaxYear > pToYear Then
        pToYear = lastTaxYear
      End If
    End If

    Return lastTaxYear

  End Function

  Private _StatusLabel As Label
  Public Property StatusLabel() As Label
    Get
      Return _StatusLabel
    End Get
    Set(ByVal Value As Label)
      _StatusLabel = Value
    End Set
  End Property


  ''' <summary>
  ''' DoEvents runs queued UI events, including clicks, inside this call.
  ''' </summary>
  Private Sub UpdateStatus(ByVal Message As String)
    If _StatusLabel IsNot Nothing Then
      ' send each listener an update message
      _StatusLabel.Text = Message
      System.Windows.Forms.Application.DoEvents()
    End If
  End Sub


  ''' <summary>
  ''' Writes the payment-method and tax-sale messages after the statement lines, then returns the
  ''' last line number used.
  ''' </summary>
  Private Function AddMessages(ByVal iLine As Integer, _
    ByVal iPropertyId As Integer, _
    ByVal iTaxYear As Integer, _
    ByVal iPrintStatusId As Integer, _
    Optional ByVal AllOpen As Boolean = False, _
    Optional ByVal dtTaxDetailLine As DataTable = Nothing) As Integer

    ' first, determine if the BATCOVEPRPR record exists in TDETAIL table
    ' for the given taxyear/propertyId.
    ' if it does, then print MUST PAY BY CERTIFIED/BANK CHECK OR MONEY ORDER
    ' if the property has bad checks
    ' or if the property is in tax sale or scheduled for it
    Dim blnHasBatCoveprpr As Boolean = False
    Dim mostRecentTaxYear As Integer
    Dim blnIsInTaxSale As Boolean = False
    Dim cmd As OracleCommand
    Dim cmdGetTaxInfo As OracleCommand
    Dim hasBadChecks As String
    Dim blnIsScheduledForTaxSale As Boolean = False
    Dim isInTaxSale As String
    Dim isScheduledForTaxSale As String
    Dim m_msg1 As String = String.Empty
    Dim m_msg2 As String = String.Empty

    If Not dtTaxDetailLine Is Nothing Then
      ' A fund profile of 10200 on any detail line turns on the certified-funds message, as bad
      ' checks and an open tax sale also do.
      If dtTaxDetailLine.Select("mFundProfileId = 10200").Length > 0 Then
        blnHasBatCoveprpr = True
      End If
    End If


    cmdGetTaxInfo = Commands.GetTaxMessageInfo

    cmdGetTaxInfo.Parameters("pPropertyId").Value = iPropertyId
    cmdGetTaxInfo.Parameters("pTaxYear").Value = iTaxYear
    cmdGetTaxInfo.ExecuteNonQuery()
    hasBadChecks = CType(cmdGetTaxInfo.Parameters("pHasBadChecks").Value, String)
    isInTaxSale = CType(cmdGetTaxInfo.Parameters("pIsInTaxSale").Value, String)
    isScheduledForTaxSale = CType(cmdGetTaxInfo.Parameters("pIsScheduledForTaxSale").Value, String)
    mostRecentTaxYear = CType(cmdGetTaxInfo.Parameters("pMostRecentTaxYear").Value, Integer)

    If hasBadChecks = "Y" Then
      blnHasBatCoveprpr = True
    End If
    If isInTaxSale = "Y" Then
      blnIsInTaxSale = True
    End If
    If isScheduledForTaxSale = "Y" Then
      blnIsScheduledForTaxSale = True
    End If
    If blnIsInTaxSale Then
      blnHasBatCoveprpr = True
    End If
    If blnIsScheduledForTaxSale Then
      Dim date1 As DateTime = DateTime.Now

      ' A scheduled tax sale raises the certified-funds message only from January 16 to the end of
      ' the year.
      If date1.Month > 1 Or (date1.Month = 1 And date1.Day > 15) Then
        blnHasBatCoveprpr = True
      End If
    End If

    ' All three blank lines go out at the same pLine. The += 3 only moves the lines written below.
    If blnHasBatCoveprpr Or blnIsInTaxSale Then
      'write empty lines ahead of bat coveprpr message
      iLine += 3
      InsertBlankLine()
      InsertBlankLine()
      InsertBlankLine()
    End If

    ' write message 1 and message 2
    cmd = Commands.InsertStatement
    cmd.Parameters("pBatchId").Value = _BatchId
    cmd.Parameters("pPrintStatusId").Value = iPrintStatusId
    cmd.Parameters("pPropertyId").Value = iPropertyId
    If Not AllOpen Then cmd.Parameters("pTaxYear").Value = iTaxYear

    '  74 must pay by certified check/money order
    If blnHasBatCoveprpr Then
      iLine += 1
      cmd.Parameters("pTaxYear").Value = 0
      cmd.Parameters("pDescr").Value = "MUST PAY BY CERTIFIED/BANK CHECK OR MONEY ORDER"
      cmd.Parameters("pPropertyId").Value = iPropertyId
      cmd.Parameters("pAmount").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pFundId").Value = DBNull.Value
      cmd.Parameters("pFundType").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pPaymentId").Value = DBNull.Value
      cmd.Parameters("pLine").Value = iLine

      cmd.ExecuteNonQuery()
      ' Messages fill the stub in order. If both apply, message 1 is the certified-funds text and
      ' message 2 is the tax-sale text.
      If m_msg1.Length = 0 Then
        m_msg1 = "MUST PAY BY CERTIFIED/BANK CHECK OR MONEY ORDER"
      ElseIf m_msg2.Length = 0 Then
        m_msg2 = "MUST PAY BY CERTIFIED/BANK CHECK OR MONEY ORDER"
      End If

    End If

    If blnIsInTaxSale Then
      ' 42 OPEN TAX SALE FOR TAX FY
      iLine += 1
      cmd.Parameters("pTaxYear").Value = 0
      ' Example: an output of 7 prints "OPEN TAX SALE FOR TAX YEAR 2006/2007".
      cmd.Parameters("pDescr").Value = String.Format("OPEN TAX SALE FOR TAX YEAR {0}/{1}", mostRecentTaxYear + 2000 - 1, mostRecentTaxYear + 2000)
      cmd.Parameters("pPropertyId").Value = iPropertyId
      cmd.Parameters("pAmount").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pFundId").Value = DBNull.Value
      cmd.Parameters("pFundType").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pPaymentId").Value = DBNull.Value
      cmd.Parameters("pLine").Value = iLine

      cmd.ExecuteNonQuery()
      If m_msg1.Length = 0 Then
        m_msg1 = String.Format("OPEN TAX SALE FOR TAX YEAR {0}/{1}", mostRecentTaxYear + 2000 - 1, mostRecentTaxYear + 2000)
      ElseIf m_msg2.Length = 0 Then
        m_msg2 = String.Format("OPEN TAX SALE FOR TAX YEAR {0}/{1}", mostRecentTaxYear + 2000 - 1, mostRecentTaxYear + 2000)
      End If

    End If

    ' The stub is updated only when at least one message applies. Message 2 can be sent as an
    ' empty string.
    If m_msg1.Length > 0 Then
      Dim cmdtest As OracleCommand = Commands.UpdateStubMessages
      cmdtest.Parameters("pBatchId").Value = _BatchId
      cmdtest.Parameters("pPropertyId").Value = iPropertyId
      cmdtest.Parameters("pTaxYear").Value = iTaxYear
      cmdtest.Parameters("pMessage1").Value = m_msg1
      cmdtest.Parameters("pMessage2").Value = m_msg2
      cmdtest.ExecuteNonQuery()
    End If

    Return iLine

  End Function

#Region "Code Related to Calculating Schedules for Tax Bills"
  ''' <summary>
  ''' Works on a copy, so the caller's table keeps every row. With installment rows present, an
  ''' Initial reason keeps only rows due on January 1 of taxYear. Other reasons trim by the due date
  ''' from FindDueDate.
  ''' </summary>
  Private Function CalculateTaxBillSchedule(ByVal dtSchedule As DataTable, ByVal printReason As Integer, ByVal taxYear As Integer) As DataTable
    ' Do not Repackage the Schedules ... that work has been done once and should not be reWritten.
    ' Just Zero out the Lines that are not Required for this Tax Bill Schedule.

    Dim sched As DataTable = dtSchedule.Copy()
    Dim dueDate As DateTime = Date.Parse("01/01/1900")
    Dim IsSemiAnnual As Boolean
    Dim scheduleAmount As Double = 0
    IsSemiAnnual = False
    Dim blnSpecBen As Boolean = False
    dueDate = FindDueDate(printReason, taxYear)
    Dim secondDay As DateTime
    Dim thirdDay As DateTime
    Dim secondYrJanDay As DateTime
    Dim whereClause As String
    Dim delrow As DataRow
    Dim dr As DataRow
    Dim row As DataRow


    ' if we don't need an installment bill, skip it altogether and proceed
    ' with the regular code
    If dtSchedule.Select("mFlag in ('S1', 'S2')").Length > 0 Then

      scheduleAmount = GetScheduleTotalBySection(sched, "S1")

      If dtSchedule.Select("mBillType = 15604").Length > 0 Then
        blnSpecBen = True
      Else
        blnSpecBen = False
      End If
      ' These boundaries are July 1 and October 1 of the year before taxYear, and January 1 of
      ' taxYear. They split the due date into first quarter, second quarter and second-half
      ' ranges.
      secondDay = Date.Parse(String.Format("07/01/{0}", taxYear - 1))
      thirdDay = Date.Parse(String.Format("10/01/{0}", taxYear - 1))

      secondYrJanDay = Date.Parse(String.Format("01/01/{0}", taxYear))


      If printReason = 15575 Then
        ' remove the balance net line result
        whereClause = String.Format("mDueDate <> '{0}'", secondYrJanDay.ToString("MM/dd/yy"))
        For Each delrow In sched.Select(whereClause)
          sched.Rows.Remove(delrow)
        Next

      Else
        ' remove the balance net line result
        For Each dr In sched.Select("trim(billsubtype) = '' AND mtaxyear = " & taxYear, "")
          'Notes: Special for Tax Year Billtype
          If dr("mbilltype").ToString = "15604" And dr("mflag").ToString = "A" Then Continue For
          ' Removes this year's rows with a blank subtype, except A rows of bill type 15604.
          sched.Rows.Remove(dr)
        Next

        ' based on the due date, figure out what else to kill
        If dueDate >= secondDay And dueDate < thirdDay Then

          ' Keeps only S2 rows due on December 31 of the year before taxYear.
          For Each row In sched.Select("mFlag = 'S2' and mDueDate <> '12/31/" & (taxYear - 1).ToString & "'")
            sched.Rows.Remove(row)
          Next

        ElseIf dueDate >= thirdDay And dueDate < secondYrJanDay Then

          '' it should NEVER skip these values regardless of scheduleTotalBySection.
          ' change the S2 line to account for the amount paid towards it
          If scheduleAmount > 0 Or blnSpecBen Then
            ' scheduleAmount = sum of S1 and Annual
            ' decrease the line amount in the S2 to make the end value the total amount

            ' this will "snapshot" the installment bill to what we paid for it
            SumSemiAnnualIntoAnnual(sched)

            For Each row In sched.Select("mFlag = 'S2' and mDueDate <> '12/31/" & (taxYear - 1).ToString & "'")
              sched.Rows.Remove(row)
            Next
          Else
            SumSemiAnnualIntoAnnual(sched)
          End If
        ElseIf dueDate >= secondYrJanDay Then

          ' If no Specben and No Taxdetail Lines for the Current Tax Line, then skip this code,
          ' and show all S1, S2 and A Values, 100% if payment was never made.

          If scheduleAmount > 0 Or blnSpecBen Then
            ' Remove non-due date from Semi_Annual_ (50%)
            ' Remove Second Semi_Annual_ (50%)
            Dim FirstSASchedDate As String = CStr(LastDayOfMonth(dueDate))
            ' Example: a due date in the middle of a month keeps rows due on that exact date or on
            ' the last day of that month. Every other row is removed before the sum.
            Dim SecondSASchedDate As String = CStr(LastDayOfMonth(dueDate.AddMonths(1)))
            Dim wSched As String = String.Format("mDueDate not in ('{0}', '{1}')", dueDate.ToString("MM/dd/yy"), FirstSASchedDate)

            For Each delrow In sched.Select(wSched)
              sched.Rows.Remove(delrow)
            Next
            SumSemiAnnualIntoAnnual(sched)
          End If
        ElseIf dueDate >= thirdDay AndAlso (scheduleAmount > 0 Or blnSpecBen) Then
          SumSemiAnnualIntoAnnual(sched)
        End If
      End If
    ElseIf dueDate >= Date.Parse(String.Format("01/01/{0}", taxYear)) Then
      Dim SASchedDate As String = CStr(LastDayOfMonth(dueDate.AddMonths(1)))
      Dim whAnnSched As String = String.Format("mFlag = 'A' AND mDueDate >= '{0}'", SASchedDate)
      If Not printReason = 15577 Then
        For Each delrow In sched.Select(whAnnSched)
          sched.Rows.Remove(delrow)
        Next
      End If
    End If

    Return sched

  End Function
  Private Function GetScheduleTotalBySection(ByRef dtSchedule As DataTable, ByVal section As String) As Double
    Dim whereClause As String
    Dim total As Double = 0
    ' find the total for the section we want
    whereClause = String.Format("mFlag = '{0}'", section)
    Dim row As DataRow
    For Each row In dtSchedule.Select(whereClause)
      ' add to total from whereclause
      total += NVLDouble(row("NetAmountDue"))
    Next
    Return total
  End Function
  ''' <summary>
  ''' Determines the Due Date for which Row, Tax Bill Calculation should be done
  ''' </summary>
  ''' <param name="printReason"></param>
  ''' <param name="taxYear"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function FindDueDate(ByVal printReason As Integer, ByVal taxYear As Integer) As DateTime

    ' Initial gives July 31 of taxYear, and the duplicate, delinquent and second-installment
    ' reasons give today. Any other reason keeps the default parsed here.
    Dim CheckDate As DateTime
    Dim dueDate As DateTime = Date.Parse("01/01/1900")
    CheckDate = DateTime.Now
    Select Case printReason
      Case Constants.PrintReason.Initial
        dueDate = Date.Parse(String.Format("07/31/{0}", taxYear))

      Case Constants.PrintReason.SdatRevised, Constants.PrintReason.BalanceDue, Constants.PrintReason.BillingAdjustment, Constants.PrintReason.PaymentsAdjustment

        ' if today is after the 20th, then use last day of month
        If CheckDate >= LastDayOfMonth(CheckDate).AddDays(-10) Then
          ' From ten days before month end the result is midnight on the first of next month. In a
          ' 30-day month that threshold is the 20th, so the 20th gives the 1st, while the 12th
          ' gives the 17th through the branch below. In a 31-day month the threshold is the 21st.
          dueDate = LastDayOfMonth(CheckDate).AddDays(1)
        Else
          'Notes: not yet at 20th, add 5 days, an arbitrary amount
          dueDate = CheckDate.AddDays(5)
        End If

      Case Constants.PrintReason.Duplicate, Constants.PrintReason.Delinquent, Constants.PrintReason.SecondInstallment
        dueDate = CheckDate

    End Select
    Return dueDate
  End Function

  Private Function LastDayOfMonth(ByVal dateValue As DateTime) As DateTime

    Dim ResultDate As DateTime = dateValue
    Dim dateDay As Integer = 1
    dateDay = System.DateTime.DaysInMonth(dateValue.Year, dateValue.Month)
    ' Rebuilds the date from a string, so the time part is dropped and the result is midnight.
    ResultDate = Date.Parse(String.Format("{0}/{1}/{2}", dateValue.Month, dateDay, dateValue.Year))

    Return ResultDate

  End Function

  ''' <summary>
  ''' Requires at least one A row, because rows(0) is read without a check. The table is left
  ''' untouched when the S1 and S2 totals add up to zero.
  ''' </summary>
  Private Sub SumSemiAnnualIntoAnnual(ByRef dtSchedule As DataTable)
    Dim totals As ArrayList = New ArrayList
    Dim rows() As DataRow
    Dim BillType As Integer
    Dim PropertyId As Integer
    Dim taxYear As Integer
    Dim dueDate As Object = Nothing
    PropertyId = 0
    taxYear = 0
    BillType = 0
    Dim S1Total As Double = 0
    Dim S2Total As Double = 0
    rows = Nothing
    Dim row As DataRow
    Dim dr As DataRow
    Dim newRow As DataRow

    Dim aTotalDue As Double
    Dim aTotalPenalty As Double
    Dim aTotalDiscount As Double

    For Each row In dtSchedule.Select("mFlag = 'A'", "mDueDate")
      ' Collects each distinct A due date once, in date order. New annual rows are built for these
      ' dates after the originals are removed.
      If dueDate Is Nothing Or Not CDate(row("mDueDate")) = CDate(dueDate) Then
        dueDate = row("mDueDate").ToString
        totals.Add(dueDate)
      End If
    Next

    rows = dtSchedule.Select("mFlag = 'A'")
    PropertyId = CInt(rows(0)("mPropertyId"))
    taxYear = CInt(rows(0)("mTaxYear"))
    BillType = CInt(rows(0)("mBillType"))

    S1Total = GetScheduleSumBySection(dtSchedule, "S1")
    S2Total = GetScheduleSumBySection(dtSchedule, "S2")

    ' Return this function if the following condition is true:
    If S1Total + S2Total = 0 Then Exit Sub

    'Zero out Non-Specben Bills.  Feature for SpecBens Only.
    For Each dr In dtSchedule.Select("mFlag = 'A' AND mBillType = 15604")
      ' need to create new row here
      newRow = dtSchedule.NewRow()
      ' copy basic information
      newRow("mPropertyId") = dr("mPropertyId")
      ' Spec-ben annual rows are copied as S1 rows before all A rows are removed, so their amounts
      ' flow into the new annual rows.
      newRow("mTaxYear") = dr("mTaxYear")
      newRow("mTaxDetailId") = dr("mTaxDetailId")
      newRow("mBillType") = dr("mBillType")
      newRow("mSeqNo") = dr("mSeqNo")
      newRow("mFlag") = "S1"
      newRow("mDueDate") = dr("mDueDate")
      newRow("NetAmountDue") = dr("NetAmountDue")
      newRow("NetIntAndPenalty") = dr("NetIntAndPenalty")
      newRow("NetDiscounts") = dr("NetDiscounts")
      newRow("StateServiceCharge") = dr("StateServiceCharge")
      newRow("CityServiceCharge") = dr("CityServiceCharge")
      newRow("BillSubtype") = dr("BillSubtype")
      dtSchedule.Rows.Add(newRow)
    Next

    For Each dr In rows
      dtSchedule.Rows.Remove(dr)
    Next


    For Each dateString As String In totals
      ' get the sum
      Dim S1Due As Double = 0
      Dim S1Penalty As Double = 0
      Dim S1Discounts As Double = 0
      Dim S1StateServiceCharge As Double = 0
      Dim S1CityServiceCharge As Double = 0
      Dim S2Due As Double = 0
      Dim S2Penalty As Double = 0
      Dim S2Discounts As Double = 0
      Dim S2StateServiceCharge As Double = 0
      Dim S2CityServiceCharge As Double = 0
      aTotalDue = 0
      aTotalPenalty = 0
      aTotalDiscount = 0
      Dim TotalStateServiceCharge As Double = 0
      Dim TotalCityServiceCharge As Double = 0

      GetScheduleSumByDate(dtSchedule, "S1", dateString, S1Due, S1Penalty, S1Discounts, S1StateServiceCharge, S1CityServiceCharge)
      GetScheduleSumByDate(dtSchedule, "S2", dateString, S2Due, S2Penalty, S2Discounts, S2StateServiceCharge, S2CityServiceCharge)

      ' Example: S1 of 60 and S2 of 40 due on the same date give an annual row of 100.
      ' mTaxDetailId and mSeqNo are 0 on these rows, and property, year and bill type come from
      ' the first A row.
      aTotalDue = S1Due + S2Due
      aTotalPenalty = S1Penalty + S2Penalty
      aTotalDiscount = S1Discounts + S2Discounts
      TotalStateServiceCharge = S1StateServiceCharge + S2StateServiceCharge
      TotalCityServiceCharge = S1CityServiceCharge + S2CityServiceCharge

      'create new annual line with date value and total value
      newRow = dtSchedule.NewRow()
      newRow("mPropertyId") = PropertyId
      newRow("mTaxYear") = taxYear
      newRow("mTaxDetailId") = 0
      newRow("mBillType") = BillType
      newRow("mSeqNo") = 0
      newRow("mFlag") = "A"
      newRow("mDueDate") = CDate(dateString)
      newRow("NetAmountDue") = aTotalDue
      newRow("NetIntAndPenalty") = aTotalPenalty
      newRow("NetDiscounts") = aTotalDiscount
      newRow("StateServiceCharge") = TotalStateServiceCharge
      newRow("CityServiceCharge") = TotalCityServiceCharge

      ' add row to datatable
      dtSchedule.Rows.Add(newRow)
    Next
  End Sub

  Private Function GetScheduleSumBySection(ByRef dtSchedule As DataTable, ByVal section As String) As Double
    Dim total As Double = 0
    ' find the total for the section we want
    Dim whereClause As String = String.Format("mFlag = '{0}'", section)
    Dim row As DataRow
    For Each row In dtSchedule.Select(whereClause)
      ' add to total from whereclause
      total += NVLDouble(row("NetAmountDue"))
    Next
    Return total
  End Function
  Private Sub GetScheduleSumByDate(ByRef dtSchedule As DataTable, ByVal scheduleSection As String, ByVal scheduleDate As String, ByRef scheduleTotal As Double, _
                             ByRef scheduleIntAndPenalty As Double, ByRef scheduleDiscounts As Double, ByRef scheduleStateServiceCharge As Double, _
                             ByRef scheduleCityServiceCharge As Double)
    ' get the sum of semiannual place and add it to the scheduleTotal
    Dim whereClause As String = String.Format("mFlag = '{0}' and mDueDate = '{1}'", scheduleSection, scheduleDate)
    Dim dr As DataRow
    For Each dr In dtSchedule.Select(whereClause)
      scheduleTotal += NVLDouble(dr("NetAmountDue"))
      scheduleIntAndPenalty += NVLDouble(dr("NetIntAndPenalty"))
      scheduleDiscounts += NVLDouble(dr("NetDiscounts"))
      scheduleStateServiceCharge += NVLDouble(dr("StateServiceCharge"))
      scheduleCityServiceCharge += NVLDouble(dr("CityServiceCharge"))
    Next
  End Sub
  ''' <summary>
  ''' Sets the Service Fee Value for this Property, TaxYear
  ''' </summary>
  ''' <param name="iBatchId"></param>
  ''' <param name="iPropertyId"></param>
  ''' <param name="iTaxYear"></param>
  ''' <param name="dtSchedule"></param>
  ''' <remarks></remarks>
  Private Sub UpdateServiceFee(ByVal iBatchId As Integer, ByVal iPropertyId As Integer, ByVal iTaxYear As Integer, ByVal dtSchedule As DataTable)
    ' Update the Service Fee by checking for valid ServiceCharge Number in the S2 line.
    ' And adding them to the BillServiceCharge table using the command.
    Dim sFirstDayOfTaxYear As String = String.Empty
    ' The fee comes from the earliest S2 due date. Without S2 rows the procedure is never called.
    Dim rows() As DataRow
    Dim cmdLocal As OracleCommand
    Dim strCommand As String
    Dim serviceFee As Double = 0
    ' get the first day of the year.
    rows = dtSchedule.Select("mFlag = 'S2'", "mDueDate")
    If rows.Length > 0 Then
      sFirstDayOfTaxYear = NVLString(rows(0)("mDueDate"))
    Else
      Exit Sub
    End If

    strCommand = String.Format("mDueDate = '{0}' " & _
                               "and StateServiceCharge is not null " & _
                               "and CityServiceCharge is not null ", _
                               sFirstDayOfTaxYear)
    Dim dr As DataRow
    For Each dr In dtSchedule.Select(strCommand)
      ' The last matching row wins and values are not summed. Example: a state charge of 3 plus a
      ' city charge of 2 gives a fee of 5.
      serviceFee = NVLDouble(dr("StateServiceCharge")) + NVLDouble(dr("CityServiceCharge"))
    Next

    'UPDATE BILLSERVICECHARGE TABLE WITH THE SERVICE FEE
    cmdLocal = Commands.SetServiceFee

    cmdLocal.Parameters("pBatchId").Value = iBatchId
    cmdLocal.Parameters("pPropertyId").Value = iPropertyId
    cmdLocal.Parameters("pTaxYear").Value = iTaxYear
    cmdLocal.Parameters("pServiceFee").Value = serviceFee
    cmdLocal.ExecuteNonQuery()
  End Sub

#End Region

#End Region

#Region "Current Year Balance Due - Duplicate Code from Window Application Calculate Nightly Balance"
  Public Property MarkQueuePrintedUponCompletion() As Boolean
    Get
      Return _MarkQueuePrintedUponCompletion
    End Get
    Set(ByVal Value As Boolean)
      _MarkQueuePrintedUponCompletion = Value
    End Set
  End Property

#Region "Logic Specifically Designed for Prior Year Amount Due on Layaway Properties"
  ' Prior Year Amount Due Minor Enhancemement .. PFR 2219, Ability to Tell if Payments were Applied in this
  ' prior tax year, before and after the current tax year and print a message on the current bill
  ' stating the amount paid for which year.

  Private Function getPaymentTotalForPriorTaxYears(ByRef dsInput As DataSet, ByVal iTaxYear As Integer) As Double
    Dim dblVal As Double = 0
    Dim drTaxDetailLine As DataRow
    Dim dtt As DataTable
    Dim strWhere As String
    Dim drPayment() As DataRow
    Dim drPaymentDetail As DataRow
    ' Sums payment detail amounts plus earned discounts on this year's detail lines for payments
    ' filed under a different tax year.
    For Each drTaxDetailLine In dsInput.Tables("TaxDetailLine").Select("mTaxYear = " & iTaxYear)
      ' need criteria
      strWhere = String.Format("mTaxDetailLineId = {0}", drTaxDetailLine("mTaxDetailLineId"))
      dtt = dsInput.Tables("PaymentDetail")
      ' need a check here for no taxdetaillineid
      If Not dtt Is Nothing Then
        'find all payment details for the current TaxDetailLineId
        For Each drPaymentDetail In dtt.Select(strWhere)
          ' find the payment associated with the current payment detail
          ' if the payment tax year is not equal to the passed in tax year
          ' add the ern discount and payment amount to the total
          drPayment = dsInput.Tables("Payment").Select(String.Format("mPaymentId = {0}", drPaymentDetail("mPaymentId")))
          If drPayment.Length > 0 AndAlso CType(drPayment(0)("mTaxYear"), Integer) <> iTaxYear Then
            dblVal += NVLDouble(drPaymentDetail("mAmount"))
            dblVal += NVLDouble(drPaymentDetail("mErnDiscount"))
          End If
        Next
      End If
    Next
    Return dblVal
  End Function
#End Region


#Region "New, Clean and Minimized Logic for Calculating the AMOUNT_DUE as of a EffectiveDate."
  ''' <summary>
  ''' Writes Counts to Table as of Certain Date for StoredProc Checker and Ease of User to Enter Data in Correctly.
  ''' </summary>
  ''' <param name="DriverReader">PayTax.TProperty Table Pointer to the PropertyId</param>
  ''' <param name="ResultDataSet">Reader Object from Effective Date Parameter</param>
  ''' <remarks></remarks>
  Private Sub StoreAmountDueStatement(ByRef DriverReader As OracleDataReader, ByRef ResultDataSet As DataSet, ByVal RunDate As Date)
    Dim cmd As OracleCommand = Nothing
    Try

      cmd = Commands.InsertAmountDueStatement
      'DriverReader is expected to be on the Current Property ID to Write.
      ReportLib.DataRepository.dumpDataRow("TaxBillCalculator.StoreAmountDueStatement", DriverReader)
      cmd.Parameters("pRunDate").Value = RunDate
      cmd.Parameters("pBillType").Value = DriverReader("mBillType")
      cmd.Parameters("pTaxYear").Value = DriverReader("mTaxYear")
      cmd.Parameters("pPropertyId").Value = DriverReader("mPropertyId")

      ReportLib.DataRepository.dumpDataSet("TaxBillCalculator.StoreAmountDueStatement", ResultDataSet)
      ReportLib.ReportConfiguration.dumpCommand(cmd)

      Dim dt As DataTable = ResultDataSet.Tables("TaxDetailLine")

      ' Detail lines and payments are flagged "Y". Payment details and refunds are flagged "N".
      cmd.Parameters("pInconTaxBillFlag").Value = "Y"
      cmd.Parameters("pPaymentId").Value = DBNull.Value
      ReportLib.ReportConfiguration.dumpCommand(cmd)

      Dim dtTotalAmt As Double

      'itaxyear	mPropertyType	mLongName	mAssessedValue	mTaxRate	mAddlPct	mTaxBasis	mFundFlatTax	mFundProfileId	mFundId	mFundType	mTaxDetailLineId	
      'mTaxDetailId	mInconTaxBillFlag	mSortOrder	mFundNetTax	mFundStateTaxCredit	mFundCityDiscount

      '' Tax Detail Lines - All of these are strictly ADDED up.

      dtTotalAmt = 0
      Dim iFundType As Integer
      Dim iLine As Integer = 1
      For Each rowdetailline As DataRow In dt.Rows
        cmd.Parameters("pLine").Value = iLine
        iLine += 1
        cmd.Parameters("pPropertyType").Value = rowdetailline("mPropertyType")
        cmd.Parameters("pDescr").Value = rowdetailline("mLongName")
        cmd.Parameters("pRate").Value = NVLDoubleNullZero(rowdetailline("mTaxRate"))
        cmd.Parameters("pAssessment").Value = NVLDoubleNullZero(rowdetailline("mTaxBasis"))
        Try
          iFundType = CInt(rowdetailline("mFundType"))

        Catch ex As Exception
          iFundType = 0
          If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
            Throw ex
          End If
        End Try

        ' Credits are subtracted from the tax bill totals
        If 400 = iFundType Then
          cmd.Parameters("pAmount").Value = -NVLDouble(rowdetailline("mFundFlatTax"))
          dtTotalAmt -= NVLDouble(rowdetailline("mFundFlatTax"))
        Else
          cmd.Parameters("pAmount").Value = NVLDouble(rowdetailline("mFundFlatTax"))
          dtTotalAmt += NVLDouble(rowdetailline("mFundFlatTax"))
        End If

        cmd.Parameters("pFundProfileId").Value = rowdetailline("mFundProfileId")
        cmd.Parameters("pFundId").Value = rowdetailline("mFundId")
        cmd.Parameters("pFundType").Value = rowdetailline("mFundType")
        cmd.Parameters("pTaxDetailLineId").Value = NVLLong(rowdetailline("mTaxDetailLineId"))
        cmd.Parameters("pTaxDetailId").Value = NVLLong(rowdetailline("mTaxDetailId"))

        ' default bill subtype value of ""
        Try
          Dim dt2Value As Long = NVLLong(rowdetailline("mTaxDetailId2"))

          ' A mTaxDetailId2 of 0 gives "A ". A found row gives its subtype. A missing row or a
          ' failure gives two spaces.
          If dt2Value = 0 Then
            ' it is an annual bill
            cmd.Parameters("pBillSubType").Value = "A "
          Else
            Dim drs() As DataRow = ResultDataSet.Tables("TaxDetail").Select("mTaxDetailId = " & dt2Value)

            If drs.Length > 0 Then
              cmd.Parameters("pBillSubType").Value = NVLString(drs(0)("mBillSubType"))
            Else
              cmd.Parameters("pBillSubType").Value = "  "
            End If
          End If
        Catch ex As Exception
          cmd.Parameters("pBillSubType").Value = "  "
        End Try


        cmd.ExecuteNonQuery()

      Next
      '' Payments relevant to the BillGroup ...

      dt = ResultDataSet.Tables("Payment")

      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pFundProfileId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pBillSubType").Value = "  "
      cmd.Parameters("pInconTaxBillFlag").Value = "Y"
      ReportLib.ReportConfiguration.dumpCommand(cmd)
      For Each row As DataRow In dt.Rows
        cmd.Parameters("pLine").Value = iLine
        iLine += 1
        cmd.Parameters("pDescr").Value = "Payment"
        cmd.Parameters("pAmount").Value = -NVLDouble(row("mAmt_Paid"))
        dtTotalAmt -= NVLDouble(row("mAmt_Paid"))
        cmd.Parameters("pFundId").Value = 9997  'Payment Fund will be here.
        cmd.Parameters("pFundType").Value = 900 ' Type Other
        cmd.Parameters("pPaymentId").Value = NVLLong(row("mPaymentId"))

        '' Add the Information to the Insert Command Object here.
        cmd.ExecuteNonQuery()
      Next

      dt = ResultDataSet.Tables("PaymentDetail")
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pBillSubType").Value = "  "
      cmd.Parameters("pInconTaxBillFlag").Value = "N"
      ReportLib.ReportConfiguration.dumpCommand(cmd)

      Dim dPayments As Double
      Dim sPaymentAppliedFor As String
      For Each rowPayment As DataRow In dt.Rows
        sPaymentAppliedFor = CStr(rowPayment("mPaymentAppliedFor"))
        If Not sPaymentAppliedFor = "I" Then
          dPayments = NVLDouble(rowPayment("mTaxIntAndPenalty"))
          If dPayments <> 0 Then
            cmd.Parameters("pLine").Value = iLine
            iLine += 1
            cmd.Parameters("pDescr").Value = "Paid Interest and Penalty"
            cmd.Parameters("pAmount").Value = dPayments
            cmd.Parameters("pFundProfileId").Value = DBNull.Value

            ' For other fund ids, pFundId keeps the previous value.
            If 9102 = CInt(rowPayment("mFundId")) Then
              cmd.Parameters("pFundId").Value = 9992
            ElseIf 9101 = CInt(rowPayment("mFundId")) Then
              cmd.Parameters("pFundId").Value = 9991
            End If
            cmd.Parameters("pFundType").Value = 900 ' Type Other
            cmd.Parameters("pPaymentId").Value = NVLLong(rowPayment("mPaymentId"))

            '' Add the Information to the Insert Command Object here.
            cmd.ExecuteNonQuery()
            ' Each interest and penalty amount is written twice on the same line number, the
            ' second time under fund 9995.
            cmd.Parameters("pFundId").Value = 9995
            cmd.ExecuteNonQuery()
          End If

          dPayments = NVLDouble(rowPayment("mErnDiscount"))
          If dPayments <> 0 Then
            cmd.Parameters("pLine").Value = iLine
            iLine += 1
            cmd.Parameters("pDescr").Value = "Discount Taken"
            ' changed the value to be negative here
            cmd.Parameters("pAmount").Value = -dPayments
            cmd.Parameters("pFundProfileId").Value = DBNull.Value
            cmd.Parameters("pFundId").Value = 9996  'Discount will be here.
            cmd.Parameters("pFundType").Value = 900 ' Type Other
            cmd.Parameters("pPaymentId").Value = NVLLong(rowPayment("mPaymentId"))

            '' Add the Information to the Insert Command Object here.
            cmd.ExecuteNonQuery()
          End If

        End If
      Next

      dt = ResultDataSet.Tables("OverPayment")
      cmd.Parameters("pAssessment").Value = DBNull.Value
      cmd.Parameters("pRate").Value = DBNull.Value
      cmd.Parameters("pTaxDetailLineId").Value = DBNull.Value
      cmd.Parameters("pTaxDetailId").Value = DBNull.Value
      cmd.Parameters("pBillSubType").Value = "  "
      cmd.Parameters("pInconTaxBillFlag").Value = "N"
      ReportLib.ReportConfiguration.dumpCommand(cmd)

      Dim lResult As Long
      For Each dr As DataRow In dt.Rows
        ' if the overpayment detail type is refund processed
        lResult = NVLLong(dr("mOpStatusDetail"))
        ' Only the status 33102 becomes a refund line, written as a positive amount.
        If lResult = 33102 Then
          ' add overpayment to the total amount due
          cmd.Parameters("pLine").Value = iLine
          iLine += 1
          cmd.Parameters("pDescr").Value = "Refund"
          cmd.Parameters("pAmount").Value = NVLDouble(dr("mAmount"))
          cmd.Parameters("pFundProfileId").Value = DBNull.Value
          cmd.Parameters("pFundId").Value = 9998  'Refund will be here.
          cmd.Parameters("pFundType").Value = 900 ' Type Other
          cmd.Parameters("pPaymentId").Value = NVLLong(dr("mPaymentId"))
          cmd.ExecuteNonQuery()
        End If
      Next

    Catch ex As Exception
      ReportConfiguration.dumpCommand(cmd)
      If ReportConfiguration.throwExceptionsSwitch.Enabled = True Then
        Throw ex
      End If
    End Try
  End Sub

#Region "OBSOLETE: Snapshot based Process used to Create a Trigger and Replicate the Tax_Balance_Due Table for Reporting"

  ''' <summary>
  ''' Persists the Balance Due Information to a table based on a Reader Object for Search by Effective Date
  ''' </summary>
  ''' <param name="Reader"></param>
  ''' <param name="StatusLabel"></param>
  ''' <remarks></remarks>
  Public Sub SaveAmountDue(ByRef Reader As OracleDataReader, ByRef StatusLabel As Label, ByVal Running As Boolean, Optional ByVal [Date] As Object = Nothing)
    dtmCurrent = Now ' Get current time to use in database functions
    Me.StatusLabel = StatusLabel
    If Not Reader.IsClosed Then
      If Running Then
        Dim ResultDataSet As DataSet
        Dim cmd As OracleCommand = Commands.InsertAmountDueStatement
        If [Date] Is Nothing Then
          dateStart = Date.Now
        ElseIf TypeOf [Date] Is Date Then
          dateStart = CDate([Date])
        Else
          dateStart = Date.Now
        End If
        UpdateStatus(String.Format("Tax Bill Calculator - Saving Amount Due Started at {0}", dateStart.ToLongTimeString))
        iRecordCount = 0

        Do While Reader.Read
          If Not Running Then Exit Do
          iRecordCount += 1
          ' Example: the label updates at records 25, 50 and 75.
          If iRecordCount Mod 25 = 0 Then ' Only Update every 25 records
            UpdateStatus(String.Format("{1} Property : {0}", Reader("MPROPERTYID"), iRecordCount))
          End If
          ResultDataSet = GetTaxBillScheduleData(CInt(Reader("MPROPERTYID")), CInt(Reader("MBILLTYPE")), CInt(Reader("MTAXYEAR")), dateStart)
          StoreAmountDueStatement(Reader, ResultDataSet, dateStart)

        Loop
        Reader.Close()
        UpdateStatus(String.Format("Saved {1} Properties - Complete at {0}", DateTime.Now.ToLongTimeString, iRecordCount))
      End If
    End If

  End Sub
#End Region

#End Region

#End Region

#Region "Tax-Reports-Revisions: Support Functions"
#Region "NVL Functions ... Insufficient Error Checking and Logging"
  Private Function NVLString(ByVal Column As Object) As String
    Dim retVal As String = ""
    ' A value that cannot be converted gives an empty string.
    If Not TypeOf Column Is DBNull Then
      Try
        retVal = CType(Column, String)
      Catch ex As Exception
        ' value cannot be converted, keep the default
      End Try
    End If
    Return retVal
  End Function
  Private Function NVLDouble(ByVal Column As Object) As Double
    Dim dVal As Double = 0
    If Not TypeOf Column Is DBNull Then
      Try
        dVal = CDbl(Column)
      Catch ex As Exception
        ' value cannot be converted, keep the default
      End Try
    End If
    Return dVal
  End Function
  ''' <summary>
  ''' Returns DBNull for DBNull input, for zero and for values that cannot be converted. Example: 0
  ''' gives DBNull and 2.5 gives 2.5. Zero amounts are therefore stored as null.
  ''' </summary>
  Private Function NVLDoubleNullZero(ByVal Column As Object) As Object

    Dim dVal2 As Double
    Dim dVal As Object = DBNull.Value
    dVal2 = 0
    If Not TypeOf Column Is DBNull Then
      Try
        dVal2 = CDbl(Column)
        If dVal2 <> 0 Then
          dVal = dVal2
        End If
      Catch ex As Exception
        ' value cannot be converted, keep the default
      End Try
    End If
    Return dVal
  End Function

  Private Function NVLLong(ByVal Column As Object) As Long
    Dim lVal As Long = 0
    If Not TypeOf Column Is DBNull Then
      Try
        ' CLng rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
        lVal = CLng(Column)
      Catch ex As Exception
        ' value cannot be converted, keep the default
      End Try
    End If
    Return lVal
  End Function

#End Region

#End Region
End Class
