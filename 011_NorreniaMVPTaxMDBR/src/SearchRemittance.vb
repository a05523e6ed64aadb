''' <summary>
''' A remittance search that also serves as the row type of its own results. searchRemittance fills
''' the display-column layout, gets a search string from buildSearchString, converts the tax year to
''' an effective year through goCalendar, and passes everything to
''' goTranConnect.tran.searchRemittance, which fills sData. unPack then turns each row of sData into
''' a new SearchRemittance and adds it to mcolSearchItems, which the caller receives as
''' colSearchResults. The properties are plain field wrappers that each carry one value of a result
''' row.
''' </summary>
Public Class SearchRemittance
    Inherits SearchBase

    Private mpropId As Integer
    Private mpropNum As String
    Private mremittanceId As String
    Private mtaxyear As String
    Private mapplicationcode As String
    Private mbatchNo As String
    Private msequenceNo As String
    Private mcashProcessingDate As Date
    Private mAmount As Decimal
    Private mcheckNo1 As String
    Private mcheckNo2 As String
    Private mLenderCode As String
    Private mbankCode As String
    Private mprocessingStatus As String
    Private mrecStatus As Integer   ' "Active/Inactive" status
    ''' <summary>
    ''' In VB.NET a single As clause types both names, so mpropNum1 and mpropNum2 are both String.
    ''' </summary>
    Private mpropNum1, mpropNum2 As String
    Private mpropType As Integer

    ''' <summary>
    ''' Sets the base-class search settings: search type 3, the default order-by field and the
    ''' object name, plus an empty item collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mcolSearchItems = New Collection
        miSearctType = 3
        msDEFAULTORDERBYFIELD = "Remittance Name"
        msOBJECTNAME = "SearchRemittance"
    End Sub

    Public Property propertyNum1() As String
        Get
            Return mpropNum1
        End Get
        Set(ByVal Value As String)
            mpropNum1 = Value
        End Set
    End Property

    Public Property propertyNum2() As String
        Get
            Return mpropNum2
        End Get
        Set(ByVal Value As String)
            mpropNum2 = Value
        End Set
    End Property

    Public Property PropertyType() As Integer
        Get
            Return mpropType
        End Get
        Set(ByVal Value As Integer)
            mpropType = Value
        End Set
    End Property

    ''' <summary>
    ''' Backs the cash processing date, read from field 7 of a result row.
    ''' </summary>
    Public Property ProcessingDate() As Date
        Get
            Return mcashProcessingDate
        End Get
        Set(ByVal Value As Date)
            mcashProcessingDate = Value
        End Set
    End Property

    Public Property Amount() As Decimal

        Get
            Return mAmount
        End Get
        Set(ByVal Value As Decimal)
            mAmount = Value

        End Set
    End Property
    Public Property RecStatus() As Integer
        Get
            Return mrecStatus
        End Get
        Set(ByVal Value As Integer)
            mrecStatus = Value

        End Set
    End Property

    Public Property BankCode() As String

        Get
            Return mbankCode
        End Get
        Set(ByVal Value As String)
            mbankCode = Value

        End Set
    End Property

    Public Property LenderCode() As String

        Get
            Return mLenderCode
        End Get
        Set(ByVal Value As String)
            mLenderCode = Value

        End Set
    End Property


    Public Property CheckNo2() As String

        Get
            Return mcheckNo2
        End Get
        Set(ByVal Value As String)

            mcheckNo2 = Value

        End Set
    End Property

    Public Property CheckNo1() As String

        Get
            Return mcheckNo1
        End Get
        Set(ByVal Value As String)

            mcheckNo1 = Value

        End Set

    End Property


    ''' <summary>
    ''' Kept as text, but unPack fills it through CInt, so a value such as "0042" is stored as "42".
    ''' </summary>
    Public Property SequenceNo() As String

        Get
            Return msequenceNo
        End Get
        Set(ByVal Value As String)

            msequenceNo = Value

        End Set

    End Property

    Public Property BatchNo() As String

        Get
            Return mbatchNo
        End Get
        Set(ByVal Value As String)

            mbatchNo = Value

        End Set
    End Property

    Public Property Taxyear() As String

        Get
            Return mtaxyear
        End Get
        Set(ByVal Value As String)

            mtaxyear = Value

        End Set
    End Property

    Public Property RemittanceId() As String

        Get
            Return mremittanceId
        End Get
        Set(ByVal Value As String)

            mremittanceId = Value

        End Set

    End Property


    Public Property PropertyNumber() As String

        Get
            Return mpropNum
        End Get
        Set(ByVal Value As String)
            mpropNum = Value
        End Set
    End Property


    Public Property ApplicationCode() As String

        Get
            Return mapplicationcode
        End Get
        Set(ByVal Value As String)

            mapplicationcode = Value

        End Set
    End Property

    Public Property ProcessingStatus() As String

        Get
            Return mprocessingStatus
        End Get
        Set(ByVal Value As String)

            mprocessingStatus = Value

        End Set
    End Property

    ''' <summary>
    ''' VB names are not case-sensitive, so mpropID in the getter is the same field that the setter
    ''' writes as mpropId.
    ''' </summary>
    Public Property PropertyId() As Integer

        Get
            Return mpropID
        End Get
        Set(ByVal Value As Integer)

            mpropId = Value

        End Set

    End Property

    ''' <summary>
    ''' Builds the display layout as a 3 by 11 array with indexes 0–2 and 0–10. Row 0 holds the
    ''' column caption, row 1 a numeric width and row 2 a position from 1 to 10. Entries 0 through 9
    ''' are filled. The numbers are stored as their string forms, for example "5000", and the
    ''' function always returns True.
    ''' </summary>
    Protected Overrides Function buildResultSet(ByRef sResultSet(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' ReDim without Preserve discards anything the caller passed in sDisplayView.
        ReDim sResultSet(2, 10)
        sResultSet(0, 0) = "Property Number"
        sResultSet(1, 0) = 5000
        sResultSet(2, 0) = 1
        sResultSet(0, 1) = "Amount Paid"
        sResultSet(1, 1) = 2500
        sResultSet(2, 1) = 2
        sResultSet(0, 2) = "Cash Processing Date"
        sResultSet(1, 2) = 3050
        sResultSet(2, 2) = 3
        sResultSet(0, 3) = "Check No"
        sResultSet(1, 3) = 2500
        sResultSet(2, 3) = 4
        sResultSet(0, 4) = "Application Code"
        sResultSet(1, 4) = 2500
        sResultSet(2, 4) = 5
        sResultSet(0, 5) = "Batch Number"
        sResultSet(1, 5) = 3000
        sResultSet(2, 5) = 6
        sResultSet(0, 6) = "Sequence Number"
        sResultSet(1, 6) = 3000
        sResultSet(2, 6) = 7
        sResultSet(0, 7) = "Process Status"
        sResultSet(1, 7) = 3000
        sResultSet(2, 7) = 8
        sResultSet(0, 8) = "Lender Code"
        sResultSet(1, 8) = 3000
        sResultSet(2, 8) = 9
        sResultSet(0, 9) = "Bank Code"
        sResultSet(1, 9) = 3000
        sResultSet(2, 9) = 10
        buildResultSet = True
    End Function

    Public Function searchRemittance(ByVal iTaxYear As Integer, _
                    ByVal dtEffDate As DateTime, _
                    ByRef sData(,) As String, _
                    ByVal lResultLimit As Integer, _
                    ByRef sDisplayView(,) As String, _
                    ByRef colSearchResults As Collection, _
                    ByRef bCaseSensitive As Boolean, _
                    ByRef bMoreRecords As Boolean, _
                    ByVal bCannotUseAdvancedWildCard As Boolean, _
                    Optional ByRef sOrderBy As String = "", _
                    Optional ByVal iPropertyType As Integer = 800, _
                    Optional ByVal bSplBen As Boolean = False, _
                    Optional ByVal sActiveType As String = "", _
                    Optional ByVal iOrderByType As Integer = 0, _
                    Optional ByRef lErrNo As Integer = 0, _
                    Optional ByRef sErrDescr As String = "") As Boolean

        Dim lEffYear As Integer
        Dim bReturn As Boolean = False
        Dim sSearchString As String

        Try

            ' Each early exit jumps to CleanUp with bReturn still False, so the caller sees
            ' failure with whatever lErrNo and sErrDescr the failing call set.
            If Not buildResultSet(sDisplayView, lErrNo, sErrDescr) Then
                GoTo CleanUp
            End If

            ' The built string is passed unchanged to the data layer, and sOrderBy is passed
            ' ByRef, so buildSearchString may change it before it is forwarded.
            sSearchString = Me.buildSearchString(iTaxYear, dtEffDate, sData, sOrderBy, bCaseSensitive, bCannotUseAdvancedWildCard, lErrNo, sErrDescr)

            ' An empty search string is treated as failure, and no query is run.
            If sSearchString = String.Empty Then
                GoTo CleanUp
            End If

            ' The data layer receives the effective year held in lEffYear, not iTaxYear itself.
            If Not (goCalendar.effTaxYearByTaxYear(iTaxYear, lEffYear, lErrNo, sErrDescr)) Then GoTo CleanUp

            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                If goTranConnect.tran.searchRemittance(sSearchString, lEffYear, dtEffDate, sData, lResultLimit, bMoreRecords, sOrderBy, iPropertyType, bSplBen, sActiveType, iOrderByType, lErrNo, sErrDescr) Then
                    ' The collection is replaced before unPack because unPack only appends to it.
                    ' Without this step, results from an earlier search on the same object would
                    ' be mixed into the new ones.
                    mcolSearchItems = New Collection
                    If unPack(sData, lErrNo, sErrDescr) Then
                        ' The caller gets a reference to the same collection object that this
                        ' instance holds.
                        colSearchResults = Me.mcolSearchItems
                        bReturn = True
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception, including a failed conversion inside unPack, ends here. The error
            ' number and message go back through the ByRef parameters, and the method returns
            ' False.
            lErrNo = Err.Number
            sErrDescr = ex.Message
            errHandle(ex)
        Finally
        End Try
' Reached both by the GoTo exits and by normal flow, so every path returns bReturn.
CleanUp:
        Return (bReturn)

    End Function
    ''' <summary>
    ''' Turns the raw (field, row) array into objects. Field positions are fixed: 0 id, 1 number, 2
    ''' remittance id, 3 tax year, 4 application code, 5 batch, 6 sequence, 7 date, 8 amount, 9 and
    ''' 10 check numbers, 11 lender, 12 bank, 13 status, 14 record status, and 15 to 17 the extra
    ''' property numbers and type.
    ''' </summary>
    Protected Overrides Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim oRemittance As SearchRemittance
        ' Rows run along the second dimension, so lRow selects a record and the first index
        ' selects a field.
        For lRow As Integer = LBound(sData, 2) To UBound(sData, 2)

            oRemittance = New SearchRemittance
            With oRemittance
                ' The text is converted implicitly into Integer, Date and Decimal properties. A
                ' value that cannot be converted throws, and searchRemittance's Catch handles it.
                .PropertyId = sData(0, lRow)
                .ProcessingDate = sData(7, lRow)
                .ProcessingStatus = sData(13, lRow)
                .propertyNumber = sData(1, lRow)
                .RecStatus = sData(14, lRow)
                .RemittanceId = sData(2, lRow)
                ' The sequence text goes through Integer and back to String, so leading zeros are
                ' dropped, and a value outside the Integer range throws.
                .SequenceNo = CInt(sData(6, lRow))
                .Taxyear = sData(3, lRow)
                .Amount = sData(8, lRow)
                .ApplicationCode = sData(4, lRow)
                .BankCode = sData(12, lRow)
                .BatchNo = sData(5, lRow)
                .CheckNo1 = sData(9, lRow)
                .CheckNo2 = sData(10, lRow)
                .LenderCode = sData(11, lRow)
                .propertyNum1 = sData(15, lRow)
                .propertyNum2 = sData(16, lRow)
                .PropertyType = sData(17, lRow)
            End With
            Me.mcolSearchItems.Add(oRemittance)
        Next

        ' Returns True once every row has been added. A failed conversion throws before this line
        ' is reached, so it never returns False.
        unPack = True
        oRemittance = Nothing
    End Function


End Class
