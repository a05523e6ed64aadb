''' <summary>
''' Holds one payment record as a keyed property collection inherited from Base, plus lookups that
''' fetch payment data through the shared goTranConnect object. The constructor seeds each key with
''' a default. The typed properties read and write those keys, and their setters raise HasChanged
''' only when the new value differs. Each lookup first calls setContext and stops with a False
''' result if that fails. It then passes its filters, often this object's own PropertyId, TaxYear or
''' RemittanceId, to a tran method that fills a DataTable owned by the caller. Two lookups also copy
''' the first returned row back into this object through UnpackMe or Unpack.
''' </summary>
Public Class Payment
    Inherits Base



#Region " Advanced Class Features "
    ''' <summary>
    ''' Shared entry point that casts obj to Base and calls Base's Unpack on it, passing the same
    ''' object as the target. The Boolean result and the error outputs come straight from that call.
    ''' </summary>
    Public Overloads Shared Function Unpack(ByRef obj As Payment, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' The cast picks Base's Unpack rather than this shared overload, so the call does not
        ' recurse into itself.
        Return CType(obj, Base).Unpack(CType(obj, Base), sData, dtRow, iIndex, lErrNo, sErrDescr)
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Seeds the keyed collection so every typed property below has a value to read and compare
    ''' against before any load. A getter or setter whose key was never seeded here would fail on
    ''' first use.
    ''' </summary>
    Public Sub New()

        ' Both names are handed to Base and are not read anywhere in this class.
        msOBJECTNAME = "Payment"
        msEffectiveDating = "Date"

        ' Get next available Id
        InitializeProperty("id", 0, "mPaymentId")

        ' begTaxYear and endTaxYear have no typed property in this class, yet UnpackMe still fills
        ' them from a row whenever a column mapping exists for their keys.
        InitializeProperty("TaxYear", 0, "mTaxYear")
        InitializeProperty("begTaxYear", 0, "mBegTaxYear")
        InitializeProperty("endTaxYear", 0, "mEndTaxYear")
        InitializeProperty("PropertyID", 0, "mpropertyId")
        InitializeProperty("remittanceid", 0, "mremittanceid")
        InitializeProperty("amt_paid", 0, "mamt_paid")
        ' String keys start as a single space, not an empty string. A value loaded from a null
        ' column becomes String.Empty instead, so both blank forms can appear.
        InitializeProperty("propertynumber", " ", "mpropertynumber")
        InitializeProperty("paymentsource", " ", "mpaymentsource")
        InitializeProperty("allocationmethod", " ", "mallocationmethod")
        InitializeProperty("status", " ", "mstatus")
        InitializeProperty("overpayment", " ", "moverpayment")
        ' Both dates default to dtNow at the moment the object is built. They stay that way until
        ' a row is unpacked or a caller sets them.
        InitializeProperty("effective_date", dtNow, "meffective_date")
        InitializeProperty("pay_date", dtNow, "mpay_date")
        InitializeProperty("OVERNOMINALFEE", 0, "MOVERNOMINALFEE")
        ' The three reason codes are Integers that default to 0. OTHER_REASON is the only reason
        ' held as free text.
        InitializeProperty("voidReason", 0, "mVoidReason")
        InitializeProperty("BadCheckReason", 0, "mBadCheckReason")
        InitializeProperty("AbateReason", 0, "MABATE_REASON")
        InitializeProperty("OTHER_REASON", " ", "MOTHER_REASON")

    End Sub

#Region " Properties "
    'Begin Properties

    Public Property PaymentId() As Integer
        Get
            ' The key is read as "Id" while the constructor seeds "id".
            PaymentId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' Unlike every other setter here, this one neither compares the old value nor sets
            ' HasChanged, so assigning an id never marks the object dirty.
            mColProperties.Item("Id") = Value
        End Set
    End Property


    Public Property TaxYear() As Integer
        Get
            TaxYear = mColProperties.Item("TaxYear")
        End Get
        Set(ByVal Value As Integer)
            ' Compare-then-write pattern used by every setter below. Assigning the value the key
            ' already holds leaves HasChanged as it was, so a change cannot be cleared by
            ' assigning the same value again.
            If mColProperties.Item("TaxYear") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyId") <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If
        End Set
    End Property

    Public Property RemittanceId() As Integer
        Get
            RemittanceId = mColProperties.Item("remittanceid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("remittanceid") <> Value Then
                HasChanged = True
                mColProperties.Item("remittanceid") = Value
            End If
        End Set
    End Property

    Public Property AmountPaid() As Decimal
        Get
            AmountPaid = mColProperties.Item("amt_paid")
        End Get
        Set(ByVal Value As Decimal)
            ' Amounts are compared as Decimal. For example, changing 100.00 to 100.5 raises
            ' HasChanged, while assigning 100 again does not.
            If mColProperties.Item("amt_paid") <> Value Then
                HasChanged = True
                mColProperties.Item("amt_paid") = Value
            End If
        End Set
    End Property

     Public Property OverNominalFee() As Decimal
        Get
            OverNominalFee = mColProperties.Item("OVERNOMINALFEE")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("OVERNOMINALFEE") <> Value Then
                HasChanged = True
                mColProperties.Item("OVERNOMINALFEE") = Value
            End If
        End Set
    End Property

    Public Property PropertyNumber() As String
        Get
            PropertyNumber = mColProperties.Item("propertynumber").ToString
        End Get
        Set(ByVal Value As String)
            ' Text properties compare through ToString, so a value stored as String.Empty after a
            ' null load differs from the seeded single space.
            If mColProperties.Item("propertynumber").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("propertynumber") = Value
            End If
        End Set
    End Property

    Public Property PaymentSource() As String
        Get
            PaymentSource = mColProperties.Item("paymentsource").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("paymentsource").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("paymentsource") = Value
            End If
        End Set
    End Property

    Public Property AllocationMethod() As String
        Get
            AllocationMethod = mColProperties.Item("allocationmethod").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("allocationmethod").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("allocationmethod") = Value
            End If
        End Set
    End Property

    Public Property Status() As String
        Get
            Status = mColProperties.Item("status").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("status").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("status") = Value
            End If
        End Set
    End Property
    Public Property OtherReason() As String
        Get
            OtherReason = mColProperties.Item("OTHER_REASON").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("OTHER_REASON").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("OTHER_REASON") = Value
            End If
        End Set
    End Property

    Public Property OverPayment() As String
        Get
            OverPayment = mColProperties.Item("overpayment").ToString
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("overpayment").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("overpayment") = Value
            End If
        End Set
    End Property

    Public Property EffectiveDate() As Date
        Get
            EffectiveDate = mColProperties.Item("effective_date")
        End Get
        Set(ByVal Value As Date)
            ' Dates compare by full value, time included, so two values on the same day at
            ' different times count as a change.
            If mColProperties.Item("effective_date") <> Value Then
                HasChanged = True
                mColProperties.Item("effective_date") = Value
            End If
        End Set
    End Property

    Public Property PayDate() As Date
        Get
            PayDate = mColProperties.Item("pay_date")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("pay_date") <> Value Then
                HasChanged = True
                mColProperties.Item("pay_date") = Value
            End If
        End Set
    End Property

    Public Property VoidReason() As Integer
        Get
            VoidReason = mColProperties.Item("VoidReason")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("voidReason") <> Value Then
                HasChanged = True
                mColProperties.Item("voidReason") = Value
            End If
        End Set
    End Property

    Public Property BadCheckReason() As Integer
        Get
            BadCheckReason = mColProperties.Item("BadCheckReason")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("BadCheckReason") <> Value Then
                HasChanged = True
                mColProperties.Item("BadCheckReason") = Value
            End If
        End Set
    End Property

    Public Property AbateReason() As Integer
        Get
            AbateReason = mColProperties.Item("AbateReason")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AbateReason") <> Value Then
                HasChanged = True
                mColProperties.Item("AbateReason") = Value
            End If
        End Set
    End Property
#End Region 'End Properties
#End Region

    Public Function getAllPaymentsInfo(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' Exit Function here leaves the Boolean result at its default, so a failed context is
        ' reported as False with the details left in lErrNo and sErrDescr.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        Dim sData(,) As String
        ' AndAlso keeps this order safe. UnpackMe runs only after the fetch succeeds and at least
        ' one row exists, so Rows(0) is never read from an empty table. True means this object now
        ' holds the first row's values.
        If goTranConnect.tran.getPaymentsByPropertyId(PropertyId, sData, dtTable, dtEffDate, lErrNo, sErrDescr) AndAlso _
        dtTable.Rows.Count > 0 AndAlso UnpackMe(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
            Return True
        End If

    End Function

    Public Function GetPaymentsByPropertyIdForTaxYear(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Filters by this object's current PropertyId and TaxYear, so a caller must set both
        ' first. The rows stay in dtTable and are not unpacked into this object.
        If goTranConnect.tran.getPaymentsByPropIdForTaxYear(PropertyId, dtTable, dtEffDate, TaxYear, lErrNo, sErrDescr) Then
            ' A successful fetch that returns no rows gives False. A failed fetch also falls
            ' through to False.
            If dtTable.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Copies one DataRow into obj by walking its property collection. A property is overwritten
    ''' only when mColDBNames maps its key to a column name, and every other key keeps its current
    ''' value. A missing column or failed conversion raises an exception, which is handed to
    ''' ErrHandle and turned into False.
    ''' </summary>
    Public Overridable Function UnpackMe(ByVal obj As Payment, ByRef sData(,) As String, ByVal dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Try
            ' Transfer values from the data row to the object
            With obj
                Dim lCount As Integer

                ' The position index and the key at that same position name the same property. The
                ' value is read by key but written back by position.
                For index As Integer = 0 To .mColProperties.Count - 1
                    lCount = index
                    Dim sKey As String = .mColProperties.Keys.Get(index)
                    ' Keys with no column mapping are skipped, so values set in code for them
                    ' survive the load.
                    If .mColDBNames.Contains(sKey) Then
                        If dtRow.Item(.mColDBNames(sKey).ToString) Is System.DBNull.Value Then
                            ' The null default is picked by the runtime type of the value this
                            ' property holds now, not by the column type. An Integer gives 0 and a
                            ' Date gives 1/1/1910. A Decimal gives 0D, and anything else becomes
                            ' String.Empty.
                            Select Case .mColProperties.Item(lCount).GetType.ToString
                                Case "System.Int32"
                                    .mColProperties.Item(lCount) = 0
                                Case "System.Decimal"
                                    .mColProperties.Item(lCount) = 0D
                                Case "System.DateTime"
                                    .mColProperties.Item(lCount) = #1/1/1910#
                                Case Else
                                    .mColProperties.Item(lCount) = String.Empty
                            End Select
                        Else
                            ' The column value is stored as the row supplies it, with no
                            ' conversion to the property's declared type.
                            .mColProperties.Item(lCount) = dtRow.Item(.mColDBNames(sKey).ToString)
                        End If
                    End If
                Next

                ' These flags are set only after every mapped column has been copied. A load that
                ' throws partway never marks the object loaded, although it keeps the values
                ' copied so far.
                .IsNew = False
                .HasChanged = False
                .IsLoaded = True
            End With
            Return True
        Catch ex As Exception
            ' Exceptions are not rethrown. Callers see only the False result and whatever
            ' ErrHandle records.
            ErrHandle(ex)
            Return False
        Finally
        End Try

    End Function

    'OP9674
    Public Function getAllPaymentsByRemittanceID(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                                        Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Dim sData(,) As String
        ' Filters by this object's RemittanceId. As with the tax-year lookup, True requires at
        ' least one row and nothing is unpacked into this object.
        If goTranConnect.tran.getPaymentsByRemittanceId(RemittanceId, sData, dtTable, dtEffDate, lErrNo, sErrDescr) Then
            If dtTable.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    Public Function getAllPaymentsAfterDt(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                             Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        ' This method returns False explicitly here, matching the Exit Function form used by the
        ' other lookups.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Return False
        End If

        Dim sData(,) As String = Nothing
        ' Unlike the sibling lookups, success does not depend on the row count. A fetch that
        ' returns zero rows still gives True.
        If goTranConnect.tran.getPaymentsAfterDtForProperty(PropertyId, sData, dtTable, dtEffDate, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getFuturePaysForBackBook(ByRef dtTable As DataTable, ByVal dtFromDate As Date, ByVal dtToDate As Date, _
                             Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        Dim sData(,) As String = Nothing
        ' Uses only the date range passed in and none of this object's properties. dtFromDate and
        ' dtToDate go to the tran call in that order.
        If goTranConnect.tran.getFuturePayForBackBook(dtTable, dtFromDate, dtToDate, sData, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Finds payments listed in dtOPTable that are absent from dtCurrPayTable and fetches each one
    ''' into dtOPPayTable. True means at least one row is there at the end.
    ''' </summary>
    Public Function getMissingFutureOPPayments(ByRef dtOPPayTable As DataTable, ByRef dtOPTable As DataTable, ByRef dtCurrPayTable As DataTable, _
        ByVal dtEffDate As Date, _
       Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Try
            ' The rows are cleared before setContext is checked. A failed context therefore still
            ' leaves the caller with an emptied table named FuturePayPayments.
            dtOPPayTable.Rows.Clear()
            dtOPPayTable.TableName = "FuturePayPayments"
            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                Return False
            End If

            Dim sData(,) As String = Nothing
            Dim drTemp() As DataRow
            Dim drOP As DataRow
            Dim lPayID As Integer
            ' Example: dtOPTable holds ids 5 and 8 and dtCurrPayTable holds 8. The Select for 8
            ' matches a row and is skipped, so only payment 5 is fetched.
            For Each drOP In dtOPTable.Rows
                lPayID = drOP.Item("mPaymentID")
                ' The id is an Integer concatenated into the filter, so the expression compares
                ' numbers and needs no quoting.
                drTemp = dtCurrPayTable.Select("mPaymentID = " & lPayID)
                If drTemp.Length = 0 Then
                    If goTranConnect.tran.getPayment(lPayID, dtOPPayTable, dtEffDate, lErrNo, sErrDescr) AndAlso dtOPPayTable.Rows.Count > 0 Then
                        ' Unpacks Rows(0) of dtOPPayTable into this object after each fetch. The
                        ' return value is not checked, so an unpack failure does not stop the
                        ' loop.
                        Unpack(Me, sData, dtOPPayTable.Rows(0), 0, lErrNo, sErrDescr)
                    End If
                End If
            Next

            ' The result reflects the table's final row count, not whether any individual fetch or
            ' unpack succeeded.
            If dtOPPayTable.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrHandle(ex)
            Return False
        End Try


    End Function

    Public Function getPaysForDistListingReport(ByVal sDateType As String, ByVal dtEffDate As Date, _
                                                ByVal iPropertyType As Integer, ByVal sBillTypes As String, _
                                                ByVal dtFrom As Date, ByVal dtTo As Date, _
                                                ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' A pure pass-through to the report query. sDateType and sBillTypes are forwarded
        ' unchanged, and True only means the tran call succeeded, even when no rows come back.
        If goTranConnect.tran.getPaymentsForPayDistListingRpt(sDateType, dtEffDate, iPropertyType, _
            sBillTypes, dtFrom, dtTo, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getTaxYearsPayDistListingReport(ByVal sDateType As String, ByVal dtEffDate As Date, _
                                                ByVal iPropertyType As Integer, ByVal sBillTypes As String, _
                                                ByVal dtFrom As Date, ByVal dtTo As Date, _
                                                ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Takes the same arguments as getPaysForDistListingReport but calls the tax-year variant
        ' of the report query into dtTable.
        If goTranConnect.tran.getTYForPayDistListingRpt(sDateType, dtEffDate, iPropertyType, _
            sBillTypes, dtFrom, dtTo, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getPaymentsForBill(ByVal iPropertyID As Integer, _
            ByVal iBillType As Integer, _
            ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
            ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Filters come entirely from the parameters, so this object's own PropertyId and TaxYear
        ' play no part here.
        If goTranConnect.tran.getPaymentsForBill(iPropertyID, iBillType, iTaxYear, _
          dtEffDate, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function getAllPaymentsAdjustments(ByVal PropertyId As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Inside this method PropertyId names the parameter, which hides the class property, so
        ' the object's stored PropertyId is not used. True requires at least one row, and this is
        ' the only lookup here with no effective date.
        If goTranConnect.tran.getPaymentsAdjustments(PropertyId, dtTable, lErrNo, sErrDescr) AndAlso dtTable.Rows.Count > 0 Then
            Return True
        End If
    End Function
    Public Function getPaysDistListingReport(ByVal sDateType As String, ByVal dtEffDate As Date, _
                                                ByVal dtFrom As Date, ByVal dtTo As Date, _
                                                ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Same date-type and range filters as the other listing report, but without property type
        ' or bill types.
        If goTranConnect.tran.getPaysPayDistListRpt(sDateType, dtEffDate, dtFrom, dtTo, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function GetPaymentRecordsForHistoryTabByPaymentID(ByVal iPaymentID As Integer, ByRef dtTable As DataTable, _
           Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Uses the iPaymentID argument rather than this object's PaymentId, so it can read history
        ' for any payment without loading it first.
        If goTranConnect.tran.getPaysForHistoryTabByPayID(iPaymentID, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function getPaysWithOnlyOPs(ByVal sDateType As String, ByVal dtEffDate As Date, _
                                                ByVal dtFrom As Date, ByVal dtTo As Date, _
                                                ByVal sAppCodes As String, _
                                                ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' sAppCodes is forwarded as given, and True means only that the query ran.
        If goTranConnect.tran.getPaysWithOnlyOPs(sDateType, dtEffDate, dtFrom, dtTo, sAppCodes, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

    'ques 3781: Add Nominal Fee as separate future yr charge line
    Public Function GetPaymentsWithOnlyNominalOvers(ByVal sDateType As String, ByVal dtEffDate As Date, _
                                                ByVal dtFrom As Date, ByVal dtTo As Date, _
                                                ByVal sAppCodes As String, _
                                                ByRef dtTable As DataTable, _
                                                Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' Mirrors getPaysWithOnlyOPs argument for argument, but calls the nominal-overpayment
        ' query to fill dtTable.
        If goTranConnect.tran.getPaysWithOnlyNominalOvers(sDateType, dtEffDate, dtFrom, dtTo, sAppCodes, dtTable, lErrNo, sErrDescr) Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
