''' <summary>
''' Holds one city abatement record as keyed values in the inherited property store, and loads that
''' record or related data through the shared transaction connection. Every data method runs in the
''' same order: set the connection context, call one retrieval routine on goTranConnect.tran, then
''' either unpack the first returned row into this object or just hand back the DataTable. Each
''' method returns False on failure. lErrNo and sErrDescr are passed down to the callees and, after
''' a runtime error, to validateError.
''' </summary>
Public Class CityAbatement
    Inherits Base

    ' local variable(s) to hold property value(s)
    Private mcolCityAbatement As Collection 'local copy

    ''' <summary>
    ''' Each getter reads mColProperties by the first argument given here, so a key renamed in one
    ''' place must be renamed in the other.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "CityAbatement"
        msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mCityAbatementId")
        ' ApprovalDate defaults to the date part of dtNow and the two year fields to its year,
        ' fixed when the object is built; every other value starts at 0.
        InitializeProperty("ApprovalDate", dtNow.Date, "mapprovalDate")
        InitializeProperty("YearEnrolled", dtNow.Year, "myearEnrolled")
        InitializeProperty("YearFullTaxable", dtNow.Year, "myearFullTaxable")
        InitializeProperty("NewConstructionAmount", 0, "mnewConstructionAmount")
        InitializeProperty("AbatementPlanId", 0, "mabatementPlanId")
        InitializeProperty("PropertyId", 0, "mpropertyId")
    End Sub

    ''' <summary>
    ''' Assigning the id does not set HasChanged, unlike the data properties below, so changing only
    ''' the id leaves the change flag as it was.
    ''' </summary>
    Public Property CityAbatementId() As Integer
        Get
            CityAbatementId = mColProperties.Item("id")
        End Get
        Set(ByVal value As Integer)
            mColProperties.Item("id") = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field has no initializer, so this returns Nothing until a collection is
    ''' assigned.
    ''' </summary>
    Public Property colCityAbatement() As Collection
        Get
            colCityAbatement = mcolCityAbatement
        End Get
        Set(ByVal value As Collection)
            mcolCityAbatement = value
        End Set
    End Property

    Public Property ApprovalDate() As Date
        Get
            ApprovalDate = mColProperties.Item("ApprovalDate")
        End Get
        Set(ByVal value As Date)
            ' The comparison keeps HasChanged untouched when a caller re-assigns the value already
            ' stored, for example setting ApprovalDate to the date it already holds. Every setter
            ' below follows the same pattern.
            If (mColProperties.Item("ApprovalDate") <> value) Then
                HasChanged = True
                mColProperties.Item("ApprovalDate") = value
            End If
        End Set
    End Property

    Public Property YearEnrolled() As Integer
        Get
            YearEnrolled = mColProperties.Item("YearEnrolled")
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("YearEnrolled") <> value) Then
                HasChanged = True
                mColProperties.Item("YearEnrolled") = value
            End If
        End Set
    End Property

    Public Property YearFullTaxable() As Integer
        Get
            YearFullTaxable = mColProperties.Item("YearFullTaxable")
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("YearFullTaxable") <> value) Then
                HasChanged = True
                mColProperties.Item("YearFullTaxable") = value
            End If
        End Set
    End Property

    Public Property NewConstructionAmount() As Decimal
        Get
            NewConstructionAmount = mColProperties.Item("NewConstructionAmount")
        End Get
        Set(ByVal value As Decimal)
            If (mColProperties.Item("NewConstructionAmount") <> value) Then
                HasChanged = True
                mColProperties.Item("NewConstructionAmount") = value
            End If
        End Set
    End Property

    Public Property AbatementPlanId() As Integer
        Get
            AbatementPlanId = mColProperties.Item("AbatementPlanId")
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("AbatementPlanId") <> value) Then
                HasChanged = True
                mColProperties.Item("AbatementPlanId") = value
            End If
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("PropertyId") <> value) Then
                HasChanged = True
                mColProperties.Item("PropertyId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the abatement for sPropertyNumber in lEffTaxYear, and only the first returned row is
    ''' unpacked into this object. With no rows it still returns True and the properties keep their
    ''' current values, so callers must check dtTable.Rows.Count to tell found from not found.
    ''' </summary>
    Public Function getInfo(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, _
         Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim params(,) As String

        getInfo = False

        ' The context is set before each retrieval. If it fails, the callee's lErrNo and sErrDescr
        ' are passed back unchanged and the function returns False.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getCityAbatement(sPropertyNumber, lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            ' Unpack maps the first row onto this object using the params filled by the query; a
            ' failed unpack makes getInfo return False even though the query succeeded.
            If Not Unpack(Me, params, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
        End If

        ' Returning here keeps the success path out of the error handler below; each earlier Exit
        ' Function leaves the False set at entry.
        Return True
' Reached only through a runtime error. validateError gets lErrNo, sErrDescr, the method name and
' msOBJECTNAME, and the function returns False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function


    ''' <summary>
    ''' Finds the number that follows sOldPropertyNumber. goCalendar first turns iTaxyear into an
    ''' effective tax year, and that year plus dtEffDate go to the lookup. The result is read from
    ''' params(0, 0); if that element is missing, the runtime error goes to the handler and the
    ''' function returns False.
    ''' </summary>
    Public Function getNextPropertyNumber( _
         ByRef sNewPropertyNumber As String, _
         ByRef sOldPropertyNumber As String, _
         ByVal iTaxyear As Integer, _
         ByVal dtEffDate As Date, _
         Optional ByRef lErrNo As Integer = 0, _
         Optional ByRef sErrDescr As String = "") As Boolean

        Dim iEffyear As Integer
        Dim params(,) As String

        On Error GoTo ErrorHandler

        getNextPropertyNumber = False

        If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffyear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getNextRealPropertyNumber(sOldPropertyNumber, iEffyear, dtEffDate, params, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        sNewPropertyNumber = params(0, 0)
        Return True

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getNextPropertyNumberErr", msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Same as getNextPropertyNumber but uses the previous-number lookup: the same year conversion,
    ''' the same params(0, 0) result and False on any failing step.
    ''' </summary>
    Public Function getPrevPropertyNumber( _
        ByRef sNewPropertyNumber As String, _
        ByRef sOldPropertyNumber As String, _
        ByVal iTaxyear As Integer, _
        ByVal dtEffDate As Date, _
        Optional ByRef lErrNo As Integer = 0, _
        Optional ByRef sErrDescr As String = "") As Boolean

        Dim iEffyear As Integer
        Dim params(,) As String

        On Error GoTo ErrorHandler

        getPrevPropertyNumber = False

        If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffyear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getPrevRealPropertyNumber(sOldPropertyNumber, iEffyear, dtEffDate, params, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        sNewPropertyNumber = params(0, 0)
        Return True

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getPrevPropertyNumber", msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns True only when EndTaxYear is nonzero and not 999999999. For example, 0 gives False,
    ''' 999999999 gives False, and any other value gives True.
    ''' </summary>
    Public Function checkForFutureYear() As Boolean
        checkForFutureYear = False
        If EndTaxYear <> 0 Then
            If EndTaxYear = 999999999 Then
                'Current Year
                checkForFutureYear = False
            Else
                'Future Year
                checkForFutureYear = True
            End If
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Fills dtTable with the report rows for lEffTaxYear without unpacking anything, so this
    ''' object's properties stay unchanged; params is filled by the call but not read here.
    ''' </summary>
    Public Function getInfoReport(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String

        On Error GoTo ErrorHandler

        getInfoReport = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.getCityAbatementRpt(lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then

        End If

        Return True

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoReport", msOBJECTNAME)

        Exit Function

    End Function

    ''' <summary>
    ''' Same sequence as getInfoReport but uses the letter retrieval; an empty table still counts as
    ''' success.
    ''' </summary>
    Public Function getInfoletter(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String

        On Error GoTo ErrorHandler

        getInfoletter = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.getCityAbatementLetter(lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        Return True


ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoletter", msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Same shape as getInfoReport, calling getCityAbatementSecRpt; the result exists only in
    ''' dtTable.
    ''' </summary>
    Public Function getInfoSecReport(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String

        On Error GoTo ErrorHandler

        getInfoSecReport = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.getCityAbatementSecRpt(lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then

        End If

        Return True

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoSecReport", msOBJECTNAME)

        Exit Function

    End Function

    ''' <summary>
    ''' Same shape again with getCityAbatementSecLetter; nothing is copied into this object.
    ''' </summary>
    Public Function getInfoSecLetter(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String

        On Error GoTo ErrorHandler

        getInfoSecLetter = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.getCityAbatementSecLetter(lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        Return True

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoSecLetter", msOBJECTNAME)
        Exit Function

    End Function

End Class
