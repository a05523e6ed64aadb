' Builds general-ledger entries for a date range by comparing what each payment-related record
' looked like at the start of the range with what it looks like at the end, then posting the old
' and new figures through a Tran instance. Three public run routines cover payment details,
' overpayments and nominal over fees. Each one fetches the records touched in the range and asks
' Tran for a start snapshot and an end snapshot of each record. It then picks a ledger type and
' subtype from the snapshot fields, calls AddRecIntoLedger, and steps a caller-supplied progress
' object once per record. Interest on three tax set details is posted as two near-equal halves
' computed by SplitQty. The connection and connection string live in General and are exposed
' through shared properties, so every instance shares them.
Option Explicit On

Imports System.Data.OracleClient
Imports System.Globalization

''' <summary>
''' Each instance owns one Tran that all three run routines post through. No routine reads another's
''' results in memory, but each run overwrites that Tran's begin and end dates.
''' </summary>
Public Class GeneralLedger
    ''' <summary>
    ''' Created in the constructor and kept for the life of this object. The run routines assign its
    ''' mdtBegDate and mdtEndDate before their loops, so it holds the dates of the most recent run.
    ''' </summary>
    Private moTheTran As Tran
    ''' <summary>
    ''' Result of SplitQty: two halves of an amount, where S1Qty takes the extra cent when the
    ''' amount cannot be halved exactly at two decimals.
    ''' </summary>
    Private Structure TaxSplit
        Public S1Qty As Decimal
        Public S2Qty As Decimal
    End Structure

    ''' <summary>
    ''' Shared pass-through to General.mvarCon. Setting it through this class changes the connection
    ''' seen by every piece of code that reads General.mvarCon.
    ''' </summary>
    Public Shared Property Connection() As OracleConnection
        Get
            Return General.mvarCon
        End Get
        Set(ByVal Value As OracleConnection)
            General.mvarCon = Value
        End Set
    End Property
    ''' <summary>
    ''' Shared pass-through to General.mvarConStr, with the same class-wide effect as Connection.
    ''' </summary>
    Public Shared Property ConnString() As String
        Get
            Return General.mvarConStr
        End Get
        Set(ByVal Value As String)
            General.mvarConStr = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the Tran used for every ledger insert this instance makes.
    ''' </summary>
    Public Sub New()
        moTheTran = New Tran
    End Sub

    ''' <summary>
    ''' Walks every payment detail returned for the range and compares its start snapshot with its
    ''' end snapshot. There are three shapes. When both snapshots are present, only the fields that
    ''' changed are posted, with both values. When only the end is present, the end value is posted
    ''' against 0. When only the start is present, the start value is posted against 0. When neither
    ''' is present, nothing is posted. Any exception is rethrown, so a failure stops the run with
    ''' the entries already posted left in place.
    ''' </summary>
    Public Sub ProcessingPaymentInformation(ByVal sStartDate As String, ByVal sEndDate As String, ByVal objPrg As Object)
        Dim bIsSuspenseStartDate As Boolean
        Dim bIsSuspenseEndDate As Boolean
        Dim oDtStart As DataTable
        Dim oDtEnd As DataTable
        Dim oDtPaymentDetail As DataTable
        Dim oRow As DataRow
        Dim sLedgerSubtype As String
        Dim sLedgerType As String
        Try
            ' The date strings are passed through unchanged here. They are parsed with CDate just
            ' after, in the current culture, and a string CDate cannot read throws there.
            oDtPaymentDetail = Tran.GetGLPaymentDetail(sStartDate, sEndDate)
            ' objPrg is typed Object, so Minimum, Maximum and Value are bound at run time. Any
            ' object exposing those members works, and one lacking them fails only when the line
            ' runs. Value is not reset here, so it continues from whatever it already held.
            objPrg.Minimum = 0
            ' Maximum is one more than the row count, so the bar ends one step short of full. For
            ' example, with 10 details and Value starting at 0, Maximum is 11 and Value ends at
            ' 10.
            objPrg.Maximum = oDtPaymentDetail.Rows.Count + 1

            moTheTran.mdtBegDate = CDate(sStartDate)
            moTheTran.mdtEndDate = CDate(sEndDate)

            For Each oRow In oDtPaymentDetail.Rows
                ' Fills oDtStart and oDtEnd through reference parameters. The 0 after the ID is
                ' this routine's value for that argument; ProcessOverpayment passes 1 and
                ' ProcessingNominalOver passes 2. Both tables have Rows read straight away, so the
                ' call must hand back table objects, even if they are empty.
                Tran.GetStartEndPaymentDetail(sStartDate, sEndDate, CInt(oRow("MPAYMENTDETAILID")), 0, oDtStart, oDtEnd, 0)
                ' Only the first row of each snapshot is ever used. Both operands of And here are
                ' plain row counts, so evaluating both sides has no side effect.
                If oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count > 0 Then
                    ' Both suspense checks use the start row's remittance ID and the same range.
                    ' Their final argument, 0 or 1, is the only difference between them.
                    bIsSuspenseStartDate = Tran.isSuspenseAccount(CInt(oDtStart.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 0)
                    bIsSuspenseEndDate = Tran.isSuspenseAccount(CInt(oDtStart.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 1)
                    ' The four branches are tested in order and the first match wins. A non-void
                    ' row that is not in suspense at the start is posted as P even if it is in
                    ' suspense at the end. A non-void row that is in suspense at the start but not
                    ' at the end matches no branch and posts nothing.
                    If oDtStart.Rows(0)("MSTATUS") <> "V" And Not bIsSuspenseStartDate Then
                        sLedgerType = "P"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                sLedgerSubtype = "A"
                                ' Start value first, end value second. The identifiers come from
                                ' the start row and the payment date comes from the end row.
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") <> oDtEnd.Rows(0)("MERNDISCOUNT") Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If

                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                If City_Tax_IP(CInt(oDtEnd.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtStart.Rows(0)("MSTATUS") <> "V" And bIsSuspenseEndDate Then
                        sLedgerType = "X"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") <> oDtEnd.Rows(0)("MERNDISCOUNT") Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                If City_Tax_IP(CInt(oDtStart.Rows(0)("MTAXSETDETAILSID"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtStart.Rows(0)("MSTATUS") = "V" And oDtStart.Rows(0)("MPAYMENTSOURCE") <> "A" Then
                        sLedgerType = "V"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") <> oDtEnd.Rows(0)("MERNDISCOUNT") Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") <> oDtEnd.Rows(0)("MAMOUNT") Then
                                If City_Tax_IP(CInt(oDtEnd.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtStart.Rows(0)("MSTATUS") = "V" And oDtStart.Rows(0)("MPAYMENTSOURCE") = "A" Then
                        ' Void rows from source A post one S/N entry from MFUNDNETTAX. This
                        ' happens without checking whether that value changed and without looking
                        ' at MPAYMENTAPPLIEDFOR.
                        sLedgerType = "S"
                        sLedgerSubtype = "N"
                        moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MFUNDNETTAX")), CDec(oDtEnd.Rows(0)("MFUNDNETTAX")), CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                    End If

                ElseIf oDtStart.Rows.Count = 0 And oDtEnd.Rows.Count > 0 Then
                    ' With no start snapshot, the suspense checks use the end row's remittance ID,
                    ' and every entry in this shape passes 0 as the start value.
                    bIsSuspenseStartDate = Tran.isSuspenseAccount(CInt(oDtEnd.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 0)
                    bIsSuspenseEndDate = Tran.isSuspenseAccount(CInt(oDtEnd.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 1)
                    If oDtEnd.Rows(0)("MSTATUS") <> "V" And Not bIsSuspenseStartDate Then
                        sLedgerType = "P"
                        If oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            ' Only positive values post in this shape, so a zero or negative
                            ' MAMOUNT yields no A entry. For example, an end MAMOUNT of 50 posts A
                            ' with 0 and 50.
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtEnd.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtEnd.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If
                    ElseIf oDtEnd.Rows(0)("MSTATUS") <> "V" And bIsSuspenseEndDate Then
                        sLedgerType = "X"
                        If oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtEnd.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtEnd.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtEnd.Rows(0)("MSTATUS") = "V" And oDtEnd.Rows(0)("MPAYMENTSOURCE") <> "A" Then
                        sLedgerType = "V"
                        If oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                            If oDtEnd.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MERNDISCOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtEnd.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtEnd.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtEnd.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtEnd.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MAMOUNT")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtEnd.Rows(0)("MSTATUS") = "V" And oDtEnd.Rows(0)("MPAYMENTSOURCE") = "A" Then
                        sLedgerType = "S"
                        sLedgerSubtype = "N"
                        moTheTran.AddRecIntoLedger(CInt(oDtEnd.Rows(0)("mpropertyid")), CInt(oDtEnd.Rows(0)("mBILLTYPE")), CInt(oDtEnd.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("MFUNDNETTAX")), CInt(oDtEnd.Rows(0)("MTAXDETAILLINEID")), CInt(oDtEnd.Rows(0)("MTAXSETDETAILSID")), CInt(oDtEnd.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                    End If

                ElseIf oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count = 0 Then
                    ' With no end snapshot, every entry in this shape passes the start value first
                    ' and 0 second, and takes its payment date from the start row.
                    bIsSuspenseStartDate = Tran.isSuspenseAccount(CInt(oDtStart.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 0)
                    bIsSuspenseEndDate = Tran.isSuspenseAccount(CInt(oDtStart.Rows(0)("MREMITTANCEID")), CDate(sStartDate), CDate(sEndDate), 1)
                    If oDtStart.Rows(0)("MSTATUS") <> "V" And Not bIsSuspenseStartDate Then
                        sLedgerType = "P"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            ' As in the end-only shape, a zero or negative start value posts
                            ' nothing.
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtStart.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    ' The split receives the start row here, but
                                    ' Split_Interest_and_Penalty still places each half in the
                                    ' second amount slot with 0 in the first.
                                    Split_Interest_and_Penalty(oDtStart.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If
                    ElseIf oDtStart.Rows(0)("MSTATUS") <> "V" And bIsSuspenseEndDate Then
                        sLedgerType = "X"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtStart.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtStart.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtStart.Rows(0)("MSTATUS") = "V" And oDtStart.Rows(0)("MPAYMENTSOURCE") <> "A" Then
                        sLedgerType = "V"
                        If oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") <> "I" Then
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                sLedgerSubtype = "A"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                            If oDtStart.Rows(0)("MERNDISCOUNT") > 0 Then
                                sLedgerSubtype = "D"
                                moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MERNDISCOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                            End If
                        ElseIf oDtStart.Rows(0)("MPAYMENTAPPLIEDFOR") = "I" Then
                            sLedgerSubtype = "I"
                            If oDtStart.Rows(0)("MAMOUNT") > 0 Then
                                If City_Tax_IP(CInt(oDtStart.Rows(0)("mtaxsetdetailsid"))) = True Then
                                    Split_Interest_and_Penalty(oDtStart.Rows(0), sLedgerType)
                                Else
                                    moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MAMOUNT")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                                End If
                            End If
                        End If

                    ElseIf oDtStart.Rows(0)("MSTATUS") = "V" And oDtStart.Rows(0)("MPAYMENTSOURCE") = "A" Then
                        sLedgerType = "S"
                        sLedgerSubtype = "N"
                        moTheTran.AddRecIntoLedger(CInt(oDtStart.Rows(0)("mpropertyid")), CInt(oDtStart.Rows(0)("mBILLTYPE")), CInt(oDtStart.Rows(0)("mTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("MFUNDNETTAX")), 0, CInt(oDtStart.Rows(0)("MTAXDETAILLINEID")), CInt(oDtStart.Rows(0)("MTAXSETDETAILSID")), CInt(oDtStart.Rows(0)("MPAYMENTDETAILID")), 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                    End If

                End If
                ' Stepped once per detail, whether or not anything was posted.
                objPrg.Value = objPrg.Value + 1
            Next oRow
        Catch
            ' Rethrows with the original stack. The other two run routines instead show the
            ' message and return normally.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Posts overpayment changes for the range under ledger type O. The subtype is P when the
    ''' relevant snapshot's STATUS is 33102 and A otherwise. It uses the same both, start-only and
    ''' end-only shapes as ProcessingPaymentInformation but compares only ACTUAL. Errors are shown
    ''' in a message box and end the run without reaching the caller, leaving entries already posted
    ''' in place.
    ''' </summary>
    Public Sub ProcessOverpayment(ByVal sStartDate As String, ByVal sEndDate As String, ByVal objPrg As Object)
        Dim oDtStart As DataTable
        Dim oDtEnd As DataTable
        Dim oDtOverPayment As DataTable
        Dim oRow As DataRow
        Dim sLedgerType As String
        Dim sLedgerSubtype As String
        Dim iTaxYear As Integer, iBillType As Integer
        Try
            oDtOverPayment = Tran.GetGLOverPayment(sStartDate, sEndDate)
            objPrg.Minimum = 0
            ' Unlike ProcessingPaymentInformation, Value is reset and Maximum equals the row
            ' count, so a full run ends with Value at Maximum.
            objPrg.Value = 0
            objPrg.Maximum = oDtOverPayment.Rows.Count

            moTheTran.mdtBegDate = CDate(sStartDate)
            moTheTran.mdtEndDate = CDate(sEndDate)
            For Each oRow In oDtOverPayment.Rows
                ' The overpayment ID takes the place of the payment detail ID, with 1 as the
                ' following argument and 0 as the property argument.
                Tran.GetStartEndPaymentDetail(sStartDate, sEndDate, CInt(oRow("mOverPaymentID")), 1, oDtStart, oDtEnd, 0)
                ' Fills iTaxYear and iBillType through reference parameters. iBillType goes into
                ' the bill type slot of each entry. iTaxYear goes into the ninth argument, the
                ' slot ProcessingPaymentInformation fills with MTAXSETDETAILSID.
                Tran.getLedgerDetails(CInt(oRow("mPROPERTYID")), CInt(oRow("MTAXYEAR")), iTaxYear, iBillType, 0)
                ' Every entry this routine posts is type O. Property ID and tax year come from the
                ' overpayment row itself, not from the snapshots.
                sLedgerType = "O"
                If oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count > 0 Then
                    ' In the both-present shape, an entry posts only when ACTUAL changed, and
                    ' STATUS is read from the start row. For example, ACTUAL 40 then 25 with start
                    ' STATUS 33102 posts O/P with 40 and 25.
                    If oDtStart.Rows(0)("ACTUAL") <> oDtEnd.Rows(0)("ACTUAL") Then
                        If oDtStart.Rows(0)("STATUS") <> 33102 Then
                            sLedgerSubtype = "A"
                            ' The overpayment ID travels in the eleventh argument, where the
                            ' payment routine passes 0. The detail-line and payment-detail slots
                            ' get 0 here.
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("ACTUAL")), CDec(oDtEnd.Rows(0)("ACTUAL")), 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                        ElseIf oDtStart.Rows(0)("STATUS") = 33102 Then
                            sLedgerSubtype = "P"
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("ACTUAL")), CDec(oDtEnd.Rows(0)("ACTUAL")), 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                        End If
                    End If

                ElseIf oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count = 0 Then
                    ' Only a positive start ACTUAL posts, as the first amount with 0 second, dated
                    ' from the start row.
                    If oDtStart.Rows(0)("ACTUAL") > 0 Then
                        If oDtStart.Rows(0)("STATUS") <> 33102 Then
                            sLedgerSubtype = "A"
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("ACTUAL")), 0, 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtStart.Rows(0)("mpay_date")))
                        ElseIf oDtStart.Rows(0)("STATUS") = 33102 Then
                            sLedgerSubtype = "P"
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, CDec(oDtStart.Rows(0)("ACTUAL")), 0, 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtStart.Rows(0)("mpay_date")))
                        End If
                    End If

                ElseIf oDtStart.Rows.Count = 0 And oDtEnd.Rows.Count > 0 Then
                    ' Only a positive end ACTUAL posts, as the second amount with 0 first, dated
                    ' from the end row.
                    If oDtEnd.Rows(0)("ACTUAL") > 0 Then
                        If oDtEnd.Rows(0)("STATUS") <> 33102 Then
                            sLedgerSubtype = "A"
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("ACTUAL")), 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                        ElseIf oDtEnd.Rows(0)("STATUS") = 33102 Then
                            sLedgerSubtype = "P"
                            moTheTran.AddRecIntoLedger(CInt(oRow("mPROPERTYID")), iBillType, CInt(oRow("MTAXYEAR")), sLedgerType, sLedgerSubtype, 0, CDec(oDtEnd.Rows(0)("ACTUAL")), 0, iTaxYear, 0, CInt(oRow("mOverPaymentID")), 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                        End If
                    End If
                End If
                ' Stepped once per overpayment row, posted or not.
                objPrg.Value = objPrg.Value + 1
            Next oRow
        Catch pEx As Exception
            ' Shows the message and returns normally, so the remaining rows are skipped without
            ' the caller being told.
            MsgBox(pEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Posts changes in MOVERNOMINALFEE as P/A entries for payments whose payment date or change
    ''' timestamp falls in the range. Unlike the other two routines, it builds its own query instead
    ''' of calling a Tran fetch. It also writes zeros into null fields of the fetched rows before
    ''' comparing them. Errors are shown in a message box and end the run.
    ''' </summary>
    Public Sub ProcessingNominalOver(ByVal sStartDate As String, ByVal sEndDate As String, ByVal objPrg As Object)
        Dim oDtStart As DataTable
        Dim oDtEnd As DataTable
        Dim oDtPayment As DataTable
        Dim iTaxYear As Integer, iBillType As Integer, iPropertyId As Integer
        Dim oRow As DataRow
        Dim sSql As String
        Dim sStartDay As String
        Dim sEndDay As String
        Try
            ' The range strings are parsed in the current culture, then rewritten as MM/dd/yyyy
            ' with the invariant culture. That way the text always matches the to_Date masks
            ' below, whatever the machine's settings.
            sStartDay = CDate(sStartDate).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
            sEndDay = CDate(sEndDate).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
            ' The UNION already drops duplicate rows, and the outer select keeps one row per
            ' payment, tax year and property. A payment dated in the range, changed in the range,
            ' or both, therefore appears once.
            sSql = "select distinct MPAYMENTID, MTAXYEAR, mPROPERTYID FROM "
            sSql = sSql & "("
            sSql = sSql & "select distinct MPAYMENTID, MTAXYEAR, mPROPERTYID"
            sSql = sSql & " from T_Payment P"
            ' Each range runs from 00:00:00 on the first day to 23:59:59 on the last, and BETWEEN
            ' includes both ends, so whole days are covered.
            sSql = sSql & " where (p.mpay_date between to_Date('" & sStartDay & " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
            sSql = sSql & " and to_Date('" & sEndDay & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
            sSql = sSql & " UNION "
            sSql = sSql & " select distinct MPAYMENTID, MTAXYEAR, mPROPERTYID"
            sSql = sSql & " from T_PAYMENT P"
            sSql = sSql & " where (MCHANGETIMESTAMP between to_Date('" & sStartDay & " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
            sSql = sSql & " and to_Date('" & sEndDay & " 23:59:59','MM/DD/YYYY HH24:MI:SS')) "
            sSql = sSql & ")"
            oDtPayment = General.getDataTable("PAYMENT", sSql)
            moTheTran.mdtBegDate = CDate(sStartDate)
            moTheTran.mdtEndDate = CDate(sEndDate)
            ' Maximum is the row count plus one, and neither Minimum nor Value is set here, so the
            ' bar continues from whatever state the caller or a previous run left it in.
            objPrg.Maximum = oDtPayment.Rows.Count + 1

            For Each oRow In oDtPayment.Rows
                ' Here the fifth argument is oDtEnd and the sixth is oDtStart, the reverse of the
                ' other two routines. Every comparison and entry below follows this binding. The
                ' property ID is also passed, with 2 as the preceding argument.
                Tran.GetStartEndPaymentDetail(sStartDate, sEndDate, CInt(oRow("MPAYMENTID")), 2, oDtEnd, oDtStart, CInt(oRow("MPROPERTYID")))

                ' A null property ID becomes 0 for the ledger lookup only; the entries below still
                ' read MPROPERTYID straight from the row.
                iPropertyId = CInt(IIf(IsDBNull(oRow("MPROPERTYID")) = True, 0, oRow("MPROPERTYID")))

                ' A null tax year is written back into the row as 0, so the CInt calls that follow
                ' do not fail on DBNull.
                oRow("mTaxyear") = IIf(IsDBNull(oRow("mTaxyear")) = True, 0, oRow("mTaxyear"))
                ' Null fees in either snapshot are replaced by 0 in place, so the comparisons and
                ' CDec conversions below see a number. For example, a null fee against 15 is
                ' treated as 0 versus 15.
                If oDtStart.Rows.Count > 0 Then oDtStart.Rows(0)("MOVERNOMINALFEE") = IIf(IsDBNull(oDtStart.Rows(0)("MOVERNOMINALFEE")) = True, 0, oDtStart.Rows(0)("MOVERNOMINALFEE"))
                If oDtEnd.Rows.Count > 0 Then oDtEnd.Rows(0)("MOVERNOMINALFEE") = IIf(IsDBNull(oDtEnd.Rows(0)("MOVERNOMINALFEE")) = True, 0, oDtEnd.Rows(0)("MOVERNOMINALFEE"))
                ' Cleared before each lookup, so values from the previous row cannot carry into
                ' this one if the call leaves them unset.
                iBillType = 0 : iTaxYear = 0
                ' Fills iBillType and iTaxYear with flag 1, in the reverse order from
                ' ProcessOverpayment's call. The entries below then pass iTaxYear in the bill type
                ' slot and iBillType in the ninth slot.
                Tran.getLedgerDetails(iPropertyId, CInt(oRow("mTaxyear")), iBillType, iTaxYear, 1)
                If oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count > 0 Then
                    ' Posts only when the fee differs. The oDtEnd fee goes in the first amount
                    ' slot and the oDtStart fee in the second, with the date taken from oDtStart.
                    If oDtStart.Rows(0)("MOVERNOMINALFEE") <> oDtEnd.Rows(0)("MOVERNOMINALFEE") Then
                        moTheTran.AddRecIntoLedger(CInt(oRow("MPROPERTYID")), iTaxYear, CInt(oRow("mTaxyear")), "P", "A", CDec(oDtEnd.Rows(0)("MOVERNOMINALFEE")), CDec(oDtStart.Rows(0)("MOVERNOMINALFEE")), 0, iBillType, 0, 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                    End If

                ElseIf oDtStart.Rows.Count = 0 And oDtEnd.Rows.Count > 0 Then
                    ' With only oDtEnd present, a positive fee posts as the first amount with 0 as
                    ' the second.
                    If oDtEnd.Rows(0)("MOVERNOMINALFEE") > 0 Then
                        moTheTran.AddRecIntoLedger(CInt(oRow("MPROPERTYID")), iTaxYear, CInt(oRow("mTaxyear")), "P", "A", CDec(oDtEnd.Rows(0)("MOVERNOMINALFEE")), 0, 0, iBillType, 0, 0, 0, CDate(oDtEnd.Rows(0)("mpay_date")))
                    End If

                ElseIf oDtStart.Rows.Count > 0 And oDtEnd.Rows.Count = 0 Then
                    ' With only oDtStart present, a positive fee posts as the second amount with 0
                    ' as the first.
                    If oDtStart.Rows(0)("MOVERNOMINALFEE") > 0 Then
                        moTheTran.AddRecIntoLedger(CInt(oRow("MPROPERTYID")), iTaxYear, CInt(oRow("mTaxyear")), "P", "A", 0, CDec(oDtStart.Rows(0)("MOVERNOMINALFEE")), 0, iBillType, 0, 0, 0, CDate(oDtStart.Rows(0)("mpay_date")))
                    End If
                End If
                ' Stepped once per fetched payment row, posted or not.
                objPrg.Value = objPrg.Value + 1
            Next oRow
        Catch pEx As Exception
            ' Errors are shown and swallowed, ending the run with earlier entries kept.
            MsgBox(pEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Halves an amount into two parts of at most two decimals whose sum equals the input when the
    ''' input has at most two decimals. The function name serves as the result variable, so S1Qty
    ''' and S2Qty are set directly on the returned structure. Trace for 10.05: Qty is 5.025, both
    ''' halves start at 5.02, and Remainder is 2.5, which is fractional, so S1Qty becomes 5.03 and
    ''' the halves sum to 10.05. For 10.00 both halves stay 5.00.
    ''' </summary>
    Private Shared Function SplitQty(ByVal pQty As Decimal) As TaxSplit
        Dim Qty As Decimal
        Dim iQty As Integer
        Dim Remainder As Decimal


        ' Decimal division, so the half carries no binary rounding error.
        Qty = pQty / 2
        ' Decimal rounding to four places. An input with at most two decimals has a half with at
        ' most three, so this step leaves it unchanged.
        Qty = Math.Round(Qty, 4)
        ' Floors at the cent. For example, 5.025 becomes 5.02, and a negative half such as -5.025
        ' becomes -5.03.
        SplitQty.S1Qty = Math.Floor(Qty * 100) / 100
        SplitQty.S2Qty = SplitQty.S1Qty
        ' Int also floors, so iQty is the whole number at or below Qty: 5 for 5.025 and -6 for
        ' -5.025. Remainder is then the fraction measured in cents: 2.5 and 97.5 in those two
        ' cases.
        iQty = CInt(Int(Qty))
        Remainder = (Qty - iQty) * 100
        ' A fractional cent count means the floor above dropped half a cent, so one cent is added
        ' back to S1Qty only. For -10.05 this yields S1Qty -5.02 and S2Qty -5.03, which sum to
        ' -10.05.
        If Math.Floor(Remainder) <> Remainder Then
            SplitQty.S1Qty = SplitQty.S1Qty + 0.01
        End If

    End Function
    ''' <summary>
    ''' Posts the given row's MAMOUNT as two entries under the caller's ledger type: subtype T with
    ''' S1Qty and subtype L with S2Qty, each with 0 as the first amount. Returns True only when both
    ''' inserts complete. On an exception it shows the message and returns False, and if the second
    ''' insert fails the first stays posted.
    ''' </summary>
    Private Function Split_Interest_and_Penalty(ByVal oRow As DataRow, ByVal sLedgerType As String) As Boolean
        Dim tSplitTaxQty As TaxSplit
        Dim sLedgerSubtype As String
        Dim bIsSplit As Boolean
        Try
            ' For example, MAMOUNT 10.05 yields T with 5.03 and L with 5.02.
            tSplitTaxQty = SplitQty(CDec(oRow("MAMOUNT")))
            sLedgerSubtype = "T"
            moTheTran.AddRecIntoLedger(CInt(oRow("mpropertyid")), CInt(oRow("mBILLTYPE")), CInt(oRow("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, tSplitTaxQty.S1Qty, CInt(oRow("MTAXDETAILLINEID")), CInt(oRow("MTAXSETDETAILSID")), CInt(oRow("MPAYMENTDETAILID")), 0, 0, CDate(oRow("mpay_date")))
            sLedgerSubtype = "L"
            moTheTran.AddRecIntoLedger(CInt(oRow("mpropertyid")), CInt(oRow("mBILLTYPE")), CInt(oRow("mTAXYEAR")), sLedgerType, sLedgerSubtype, 0, tSplitTaxQty.S2Qty, CInt(oRow("MTAXDETAILLINEID")), CInt(oRow("MTAXSETDETAILSID")), CInt(oRow("MPAYMENTDETAILID")), 0, 0, CDate(oRow("mpay_date")))
            bIsSplit = True
        Catch pEx As Exception
            MsgBox(pEx.Message)
        End Try
        Return bIsSplit
    End Function
    Private Shared Function City_Tax_IP(ByVal iTaxsetDetailID As Integer) As Boolean
        Select Case iTaxsetDetailID
            Case 101000
                Return True
            Case 201000
                Return True
            Case 301000
                Return True
            Case Else
                Return False
        End Select
    End Function
End Class
