' Defines records for credit setups, the numbered percentage schedules of a credit, and the
' enrollment of a property in a credit, plus helpers that turn database values into plain numbers
' and text. Each record class keeps its values in the mColProperties collection it inherits from
' Base, filled by InitializeProperty in the constructor. Typed properties read and write that
' collection by name. Lookup methods call goTranConnect.setContext first and only then the
' matching tran query, returning False when either step fails and sending exceptions to
' validateError with the object name. Setters mark HasChanged only when the value really differs,
' and id setters never mark it.
Option Explicit On 

Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Imports System.text

''' <summary>
''' Holds one enrollment row: a credit setup, a property, a tax year, an enrollment year range, and
''' an override end year with the user who set it. It also has two queries that fill a DataTable
''' supplied by the caller.
''' </summary>
Public Class CreditEnrolled
    Inherits Base

    Public Sub New()
        MyBase.New()
        ' The methods below pass this text to validateError, so errors from this class are tagged
        ' with it.
        msOBJECTNAME = "PROPERTYCREDITENROLL"
        ' Set Property Defaults

        msEffectiveDating = "Date"

        '//Inits the colProperties collection and all members of the collection
        '//with default values
        '//Params:  propertyname, default value and the column name in the table.
        InitializeProperty("id", 0, "MPROPERTYCREDITENROLLID")
        InitializeProperty("CreditSetupId", 0, "MCREDITSSETUPID")
        InitializeProperty("PropertyId", 0, "MPROPERTYID")
        InitializeProperty("TaxYear", 0, "MTAXYEAR")
        InitializeProperty("BegEnrollYear", 0, "MBEGENROLLENDYEAR")
        InitializeProperty("EndEnrollYear", 0, "MENDENROLLENDYEAR")
        InitializeProperty("OverideEndYear", 0, "MOVERRIDEENDYEAR")
        ' The default is a single space, not empty text, so a new object reads back " " from
        ' OverideUser until it is set or loaded.
        InitializeProperty("OverideUser", " ", "MOVERIDEUSERID")

    End Sub

    Public Property OverideUser() As String
        Get
            Return mColProperties.Item("OverideUser").ToString
        End Get
        Set(ByVal Value As String)
            ' The comparison is made on the ToString of the stored value, so assigning the same
            ' text again leaves HasChanged as it was.
            If mColProperties.Item("OverideUser").ToString <> Value Then
                HasChanged = True
                mColProperties.Item("OverideUser") = Value
            End If

        End Set
    End Property

    Public Property OverideEndYear() As Integer
        Get
            ' CInt converts the stored Object on every read; a stored value that cannot be read as
            ' a number raises InvalidCastException to the caller.
            Return CInt(mColProperties.Item("OverideEndYear"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("OverideEndYear")) <> Value Then
                HasChanged = True
                mColProperties.Item("OverideEndYear") = Value
            End If

        End Set
    End Property
    Public Property EndEnrollYear() As Integer
        Get
            ' Assigning to the property name instead of using Return gives the same result as the
            ' other getters.
            EndEnrollYear = CInt(mColProperties.Item("EndEnrollYear"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("EndEnrollYear")) <> Value Then
                HasChanged = True
                mColProperties.Item("EndEnrollYear") = Value
            End If

        End Set
    End Property
    Public Property BegEnrollYear() As Integer
        Get
            Return CInt(mColProperties.Item("BegEnrollYear"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("BegEnrollYear")) <> Value Then
                HasChanged = True
                mColProperties.Item("BegEnrollYear") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter writes the key with no change check and never raises HasChanged, so setting the
    ''' id alone does not mark the object for saving.
    ''' </summary>
    Public Property PropertyCreditEnrollId() As Integer
        Get
            Return CInt(mColProperties.Item("id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property
    Public Property CreditSetupId() As Integer
        Get
            Return CInt(mColProperties.Item("CreditSetupId"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("CreditSetupId")) <> Value Then
                HasChanged = True
                mColProperties.Item("CreditSetupId") = Value
            End If

        End Set
    End Property
    Public Property TaxYear() As Integer
        Get
            Return CInt(mColProperties.Item("TaxYear"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("TaxYear")) <> Value Then
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If

        End Set
    End Property
    Public Property PropertyId() As Integer
        Get
            Return CInt(mColProperties.Item("PropertyId"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("PropertyId")) <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If

        End Set

    End Property
    ''' <summary>
    ''' Returns what tran.getTaxDetailInfo returns, with dtDataTable filled for the property, tax
    ''' year, bill type and effective tax year. When setContext fails, control falls off the end and
    ''' the Boolean default False is returned.
    ''' </summary>
    Public Function getTaxDetailInfo( _
                        ByRef dtDataTable As DataTable, _
                        ByVal iPropertyId As Integer, _
                        ByVal iTaxYear As Integer, _
                        ByVal iBillType As Integer, _
                        ByVal lEffTaxYear As Integer, _
                        Optional ByVal lErrNo As Integer = 0, _
                        Optional ByVal sErrDescr As String = "") As Boolean

        Try

            ' The context must be set before tran is used; with no Else branch, a failed context
            ' gives False without running the query.
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                Return goTranConnect.tran.getTaxDetailInfo(dtDataTable, iPropertyId, iTaxYear, iBillType, lEffTaxYear, lErrNo, sErrDescr)

            End If
        Catch ex As Exception

            ' The exception is not rethrown; validateError records it under "getInfo"-style method
            ' names and the function still returns False.
            validateError(moErrorHandler, lErrNo, sErrDescr, "getTaxDetailInfo", msOBJECTNAME)
        End Try
    End Function
    ''' <summary>
    ''' Reads enrollment rows for a property by bill type and effective tax year; unlike
    ''' getTaxDetailInfo it takes no separate tax year.
    ''' </summary>
    Public Function getInfo( _
                        ByRef dtDataTable As DataTable, _
                        ByVal iPropertyId As Integer, _
                          ByVal iBillType As Integer, _
                        ByVal lEffTaxYear As Integer, _
                        Optional ByVal lErrNo As Integer = 0, _
                        Optional ByVal sErrDescr As String = "") As Boolean

        Try

            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                Return goTranConnect.tran.getCreditEnrollByProperty(dtDataTable, iPropertyId, iBillType, lEffTaxYear, lErrNo, sErrDescr)

            End If
        Catch ex As Exception

            validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        End Try
    End Function

End Class


''' <summary>
''' Holds one row of a credit's schedule: a schedule number and a percentage tied to a credit setup
''' id, dated by tax year.
''' </summary>
Public Class CreditSchedule
    Inherits Base

    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "CreditSchedule"
        ' Set Property Defaults

        msEffectiveDating = "TaxYear"
        ' begTaxYear and endTaxYear have no typed property in this class, so code reaches them
        ' only through the property collection.
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        '//Inits the colProperties collection and all members of the collection
        '//with default values
        '//Params:  propertyname, default value and the column name in the table.
        InitializeProperty("id", 0, "MCREDITSCHEDULEID")
        InitializeProperty("CreditSetupId", 0, "MCREDITSSETUPID")
        InitializeProperty("ScheduleNumber", 0, "MSCHEDULENUMBER")
        InitializeProperty("Percentage", 0, "MPERCENTAGE")

    End Sub
    ''' <summary>
    ''' Percentage is a whole number; a fractional stored value would be rounded by CInt on read, to
    ''' the nearest even number, so 12.5 reads as 12.
    ''' </summary>
    Public Property Percentage() As Integer
        Get
            Return CInt(mColProperties.Item("Percentage"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("Percentage")) <> Value Then
                HasChanged = True
                mColProperties.Item("Percentage") = Value
            End If

        End Set
    End Property
    Public Property ScheduleNumber() As Integer
        Get
            Return CInt(mColProperties.Item("ScheduleNumber"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("ScheduleNumber")) <> Value Then
                HasChanged = True
                mColProperties.Item("ScheduleNumber") = Value
            End If

        End Set
    End Property

    Public Property CreditSetupId() As Integer
        Get
            Return CInt(mColProperties.Item("CreditSetupId"))
        End Get
        Set(ByVal Value As Integer)
            If CInt(mColProperties.Item("CreditSetupId")) <> Value Then
                HasChanged = True
                mColProperties.Item("CreditSetupId") = Value
            End If

        End Set
    End Property
    ''' <summary>
    ''' The key accessor writes without a change check and does not raise HasChanged.
    ''' </summary>
    Public Property CreditSechuleId() As Integer
        Get
            Return CInt(mColProperties.Item("id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    ''' <summary>
    ''' The error number and description are ByRef here, so values set by setContext or
    ''' getScheduleByCredit reach the caller. On success the result is what getScheduleByCredit
    ''' returns, with dttable filled.
    ''' </summary>
    Public Function getInfoByCredits( _
                            ByVal iCreditSetupId As Integer, _
                            ByRef dttable As DataTable, _
                            ByVal lEffTaxYear As Integer, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        Try
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                Return goTranConnect.tran.getScheduleByCredit(iCreditSetupId, dttable, lEffTaxYear, lErrNo, sErrDescr)
            End If

        Catch ex As Exception
            validateError(moErrorHandler, lErrNo, sErrDescr, "getAllCredits", msOBJECTNAME)
        End Try

    End Function


End Class

''' <summary>
''' Describes one credit setup for a fund: start and end years, the flags held as text, a
''' percentage, a basis, a number of years and a property type. Its getInfo overloads return the
''' setups either as a DataTable or as CreditSetup objects keyed by fund.
''' </summary>
Public Class CreditSetup
    Inherits Base

    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "CreditSetup"
        ' Set Property Defaults
        msEffectiveDating = "TaxYear"
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        '//Inits the colProperties collection and all members of the collection
        '//with default values
        '//Params:  propertyname, default value and the column name in the table.

        InitializeProperty("id", 0, "MCREDITSSETUPID")
        InitializeProperty("FundId", 0, "MFUNDID")
        InitializeProperty("CreditStartYear", 0, "MCREDITSTARTYEAR")
        InitializeProperty("CreditEndYear", 0, "MCREDITENDYEAR")
        InitializeProperty("SDatCOBInd", "", "MSDATCOBIND")
        InitializeProperty("YearBased", "", "MYEARBASED")
        InitializeProperty("PCTofCityTax", 0, "MPCTOFCITYTAX")
        InitializeProperty("ApprovalReqd", "", "MAPPROVALREQD")
        InitializeProperty("CreditBasis", 0, "MCREDITBASIS")
        InitializeProperty("NumberOfYears", 0, "MNUMBEROFYEARS")
        ' PropertyType starts at 800 and CreditRemains at "N", so a new object that is never
        ' loaded already carries these values rather than 0 or empty text.
        InitializeProperty("PropertyType", 800, "MPROPERTYTYPE")
        InitializeProperty("CreditRemains", "N", "MCREDITSREMAINS")

    End Sub
    Public Property CreditRemains() As String
        Get
            Return CType(mColProperties.Item("CreditRemains"), String)
        End Get
        Set(ByVal Value As String)
            ' The stored Object is compared late-bound with the new value. Text properties compare
            ' as strings, and the Integer properties below compare as numbers, so storing 800 over
            ' 800 leaves HasChanged unchanged.
            If mColProperties.Item("CreditRemains") <> Value Then
                HasChanged = True
                mColProperties.Item("CreditRemains") = Value
            End If

        End Set
    End Property
    Public Property PropertyType() As Integer
        Get
            Return CType(mColProperties.Item("PropertyType"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyType") <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyType") = Value
            End If

        End Set
    End Property
    Public Property NumberOfYears() As Integer
        Get
            Return CType(mColProperties.Item("NumberOfYears"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("NumberOfYears") <> Value Then
                HasChanged = True
                mColProperties.Item("NumberOfYears") = Value
            End If

        End Set
    End Property
    Public Property CreditBasis() As Integer
        Get
            Return CType(mColProperties.Item("CreditBasis"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CreditBasis") <> Value Then
                HasChanged = True
                mColProperties.Item("CreditBasis") = Value
            End If

        End Set
    End Property
    Public Property ApprovalReqd() As String
        Get
            Return CType(mColProperties.Item("ApprovalReqd"), String)
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("ApprovalReqd") <> Value Then
                HasChanged = True
                mColProperties.Item("ApprovalReqd") = Value
            End If

        End Set
    End Property

    Public Property YearBased() As String
        Get
            Return CType(mColProperties.Item("YearBased"), String)
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("YearBased") <> Value Then
                HasChanged = True
                mColProperties.Item("YearBased") = Value
            End If

        End Set
    End Property
    Public Property PCTofCityTax() As Integer
        Get
            Return CType(mColProperties.Item("PCTofCityTax"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PCTofCityTax") <> Value Then
                HasChanged = True
                mColProperties.Item("PCTofCityTax") = Value
            End If

        End Set
    End Property

    Public Property SDatCOBInd() As String
        Get
            Return CType(mColProperties.Item("SDatCOBInd"), String)
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("SDatCOBInd") <> Value Then
                HasChanged = True
                mColProperties.Item("SDatCOBInd") = Value
            End If

        End Set
    End Property
    Public Property CreditEndYear() As Integer
        Get
            Return CType(mColProperties.Item("CreditEndYear"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CreditEndYear") <> Value Then
                HasChanged = True
                mColProperties.Item("CreditEndYear") = Value
            End If

        End Set
    End Property
    Public Property CreditStartYear() As Integer
        Get
            Return CType(mColProperties.Item("CreditStartYear"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CreditStartYear") <> Value Then
                HasChanged = True
                mColProperties.Item("CreditStartYear") = Value
            End If

        End Set
    End Property

    Public Property CreditSetupId() As Integer
        Get
            Return CInt(mColProperties.Item("id"))
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property
    Public Property FundId() As Integer
        Get
            Return CType(mColProperties.Item("FundId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("FundId") <> Value Then
                HasChanged = True
                mColProperties.Item("FundId") = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Uses On Error with the result preset to False; True is set only after both setContext and
    ''' tran.getAllCredits succeed, and either failure exits with False.
    ''' </summary>
    Public Function getAllCredits( _
                            ByVal lEffTaxYear As Integer, _
                            ByRef dttable As DataTable, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo trap
        getAllCredits = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getAllCredits(lEffTaxYear, dttable, lErrNo, sErrDescr) Then Exit Function
        getAllCredits = True
        Exit Function
trap:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllCredits", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Builds CreditSetup objects from the getCreditSetup rows, one object per FundId. A new
    ''' CreditSetup is created for each row and filled from it through Unpack.
    ''' </summary>
    Public Function getInfo( _
            ByRef colCreditSetup As Collection, ByVal lEffTaxYear As Integer, _
             Optional ByVal lErrNo As Long = 0, _
            Optional ByVal sErrDescr As String = "") As Boolean
        Dim dtTable As DataTable
        Dim lcount, lindex As Integer
        Dim objCreditSetup As CreditSetup
        Dim sColumnInfo(,) As String
        Dim drow As DataRow
        On Error GoTo trap

        getInfo = False
        ' The caller's collection is replaced before any query runs. On failure the caller gets an
        ' empty collection, or a partial one if the failure comes after some rows were added.
        colCreditSetup = New Collection

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getCreditSetup(dtTable, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        ' An empty result table leaves getInfo False even though the query itself succeeded.
        If (dtTable.Rows.Count > 0) Then
            For lcount = 0 To dtTable.Rows.Count - 1

                objCreditSetup = New CreditSetup
                drow = dtTable.Rows.Item(lcount)
                ' If Unpack fails partway through, the function exits with the value it has so
                ' far: True if an earlier row was already added.
                If Not Me.Unpack(objCreditSetup, sColumnInfo, drow, 0, lErrNo, sErrDescr) Then Exit Function
                ' For example, rows with FundId 5, 7, 5 give two items keyed "5" and "7". The
                ' object from the first row with FundId 5 is kept, and the later row's values are
                ' dropped.
                If Not checkCollection(colCreditSetup, CStr(objCreditSetup.FundId)) Then
                    ' Items are keyed by FundId. A row whose FundId is already present is skipped,
                    ' so Collection.Add is never given a key it already holds.
                    colCreditSetup.Add(objCreditSetup, CStr(objCreditSetup.FundId))
                    ' Set on the first item added and never reset, so True means at least one fund
                    ' was loaded.
                    getInfo = True

                End If
            Next
        End If
        Exit Function
trap:
        ' After validateError, the function returns its current value. That is False if no item
        ' was added yet, and True if some were added before the error.
        lindex = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' The overloads differ by parameter order. getInfo(2020, dt) picks this one and returns the
    ''' getCreditSetup rows as they come. getInfo(dt, 2020) picks the detail query below, and
    ''' getInfo(col, 2020) picks the Collection version above.
    ''' </summary>
    Public Function getInfo(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, _
                    Optional ByVal lErrNo As Long = 0, _
                    Optional ByVal sErrDescr As String = "") As Boolean

        On Error GoTo trap

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getCreditSetup(dtTable, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        ' Return comes before the trap label, so a successful call never runs the error handler.
        Return True

trap:
        Dim lindex As Integer = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Uses getCreditSetupDetail rather than getCreditSetup; the DataTable comes first, which
    ''' separates this overload from the one above.
    ''' </summary>
    Public Function getInfo(ByRef dtDataTable As DataTable, ByVal lEffTaxYear As Integer, Optional ByVal lErrNo As Long = 0, Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo trap

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getCreditSetupDetail(dtDataTable, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        Return True

trap:
        Dim lIndex As Integer = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Fills dtData with the properties tied to one credit setup in the given tax year. It returns
    ''' True only when the context and the query both succeed, and the error values are ByRef so the
    ''' caller sees them.
    ''' </summary>
    Public Function getPropertyCredits(ByVal iCreditSetupId As Integer, _
                  ByRef dtData As DataTable, _
                  ByVal iTaxYear As Integer, _
                  Optional ByRef lErrNo As Integer = 0, _
                  Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo trap


        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getPropertyCredits(iCreditSetupId, dtData, iTaxYear, lErrNo, sErrDescr) Then Exit Function

        Return True

trap:

        validateError(moErrorHandler, lErrNo, sErrDescr, "getPropertyCredits", msOBJECTNAME)
        Exit Function

    End Function
End Class

''' <summary>
''' Shared helpers that turn a database field value into a number or text, giving 0 or empty text
''' for Nothing and DBNull.
''' </summary>
Public Class DataConversion
    Public Shared Function NVLDouble(ByRef doubleValue As Object) As Double
        ' The working value is a Decimal and is turned into a Double on return. A Double outside
        ' the Decimal range raises OverflowException here, and that exception is not caught.
        Dim iConvertedDouble As Decimal = 0.0
        Try
            If Not doubleValue Is Nothing Then
                If Not doubleValue Is DBNull.Value Then
                    ' Comparing Type objects matches only a boxed Double; other numeric types go
                    ' to the last branch.
                    If (doubleValue.GetType() Is System.Type.GetType("System.Double")) Then
                        iConvertedDouble = doubleValue
                    ElseIf (doubleValue.GetType() Is System.Type.GetType("System.String")) Then
                        ' Empty text returns 0 without parsing. Other text is parsed with the
                        ' current culture, so "12.5" gives 12.5 where the period is the decimal
                        ' mark.
                        If (doubleValue <> String.Empty) Then
                            iConvertedDouble = Convert.ToDouble(doubleValue)
                        End If
                    Else
                        iConvertedDouble = Convert.ToDouble(doubleValue)
                    End If
                End If
            End If

        Catch ex As FormatException
            iConvertedDouble = 0.0
        End Try
        Return iConvertedDouble
    End Function

    Public Shared Function NVLInteger(ByRef integerValue As Object) As Integer
        Dim iConvertedInteger As Integer = 0
        Try
            If Not integerValue Is Nothing Then
                If Not integerValue Is DBNull.Value Then
                    ' Converting the Double to Integer rounds to the nearest even number: "7"
                    ' gives 7, 2.5 gives 2 and 3.5 gives 4. Empty text raises FormatException,
                    ' which gives 0, and values beyond the Integer range raise OverflowException
                    ' to the caller.
                    iConvertedInteger = Convert.ToDouble(integerValue)
                Else
                    If TypeOf integerValue Is String AndAlso CStr(integerValue) <> String.Empty Then
                        iConvertedInteger = Convert.ToDouble(integerValue)
                    End If
                End If
            End If
        Catch ex As FormatException
            iConvertedInteger = 0
        End Try
        Return iConvertedInteger
    End Function
    ''' <summary>
    ''' Returns the value as text, or empty text for Nothing and DBNull.
    ''' </summary>
    Public Shared Function NVLString(ByRef stringValue As Object) As String
        Dim strResult As String = String.Empty

        If Not stringValue Is Nothing Then
            If Not stringValue Is DBNull.Value Then
                ' Convert.ToString formats numbers and dates with the current culture.
                strResult = Convert.ToString(stringValue)
            End If
        End If
        Return strResult
    End Function
End Class
