' Holds one homestead record as keyed entries in the property collection inherited from Base,
' loads that record through the transaction service, and looks up neighbouring real-property
' numbers. The constructor registers every key with a default, so each accessor below can read and
' write by name without checking that the key exists. Most setters raise HasChanged only when the
' new value differs from the stored one. Each lookup calls goTranConnect.setContext before using
' goTranConnect.tran. Each reports failure by returning False, with lErrNo and sErrDescr left by
' the failing call or by the error handler.
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class Homestead
    Inherits Base
    Private mcolHomestead As Collection

    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "Homestead"
        msEffectiveDating = "TaxYear"

        ' Each key is registered here under the same name its accessor uses. A new record starts
        ' with zero ids, codes and amounts, FSIndicator "N", and blank review and note text.
        ' ApplicationDate, AppReviewDate and YearEnrolled come from dtNow at the moment of
        ' construction.
        MyBase.InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        MyBase.InitializeProperty("endTaxYear", 0, "mendTaxYear")
        MyBase.InitializeProperty("id", 0, "mhomesteadId")
        MyBase.InitializeProperty("ApplicationDate", dtNow.Date, "mapplicationDate")
        MyBase.InitializeProperty("YearEnrolled", dtNow.Year, "myearEnrolled")
        MyBase.InitializeProperty("HSLand", 0, "mhsLand")
        MyBase.InitializeProperty("HSBuilding", 0, "mhsBuilding")
        MyBase.InitializeProperty("FSIndicator", "N", "mfsIndicator")
        MyBase.InitializeProperty("FSTotal", 0, "mfsTotal")
        MyBase.InitializeProperty("ApplicationType", 0, "mapplicationType")
        MyBase.InitializeProperty("StatusCode", 0, "mstatusCd")
        MyBase.InitializeProperty("AppReviewDate", dtNow.Date, "mappReviewDate")
        MyBase.InitializeProperty("AppReviewBy", "", "mappReviewBy")
        MyBase.InitializeProperty("AppReviewType", 0, "mappReviewType")
        MyBase.InitializeProperty("PropertyId", 0, "mpropertyId")
        MyBase.InitializeProperty("Notes", "", "mnotes")
    End Sub

    ''' <summary>
    ''' This setter and the PropertyId setter store the value directly, with no comparison, so
    ''' assigning either one never sets HasChanged.
    ''' </summary>
    Property HomesteadId() As Integer
        Get
            HomesteadId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("PropertyId") = Value
        End Set
    End Property

    Public Property ApplicationDate() As Date
        Get
            ApplicationDate = mColProperties.Item("ApplicationDate")
        End Get
        Set(ByVal Value As Date)
            ' This compare-then-write pattern is shared by every setter below. Assigning the value
            ' already held leaves HasChanged as it was, so loading a record and reassigning its
            ' own values does not mark it dirty.
            If mColProperties.Item("ApplicationDate") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("ApplicationDate") = Value
            End If
        End Set
    End Property

    Public Property YearEnrolled() As Integer
        Get
            YearEnrolled = mColProperties.Item("YearEnrolled")
        End Get
        Set(ByVal Value As Integer)
            ' For example, a record holding 2020 that is set to 2020 stays unchanged, while
            ' setting it to 2021 stores 2021 and sets HasChanged.
            If mColProperties.Item("YearEnrolled") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("YearEnrolled") = Value
            End If
        End Set
    End Property

    Public Property StatusCode() As Integer
        Get
            StatusCode = mColProperties.Item("StatusCode")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("StatusCode") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("StatusCode") = Value
            End If
        End Set
    End Property

    Public Property ApplicationType() As Integer
        Get
            ApplicationType = mColProperties.Item("ApplicationType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("ApplicationType") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("ApplicationType") = Value
            End If
        End Set
    End Property

    Public Property FSIndicator() As Char
        Get
            ' The default was registered as the String "N", so reading it here converts the stored
            ' value to a Char.
            FSIndicator = mColProperties.Item("FSIndicator")
        End Get
        Set(ByVal Value As Char)
            If mColProperties.Item("FSIndicator") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("FSIndicator") = Value
            End If
        End Set
    End Property


    Public Property HSLand() As Decimal
        Get
            HSLand = mColProperties.Item("HSLand")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("HSLand") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("HSLand") = Value
            End If
        End Set
    End Property

    Public Property HSBuilding() As Decimal
        Get
            HSBuilding = mColProperties.Item("HSBuilding")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("HSBuilding") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("HSbuilding") = Value
            End If
        End Set
    End Property

    Public Property FSTotal() As Decimal
        Get
            FSTotal = mColProperties.Item("FSTotal")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("FSTotal") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("FSTotal") = Value
            End If
        End Set
    End Property

    Public Property AppReviewDate() As Date
        Get
            AppReviewDate = mColProperties.Item("AppReviewDate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("AppReviewDate") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("AppReviewDate") = Value
            End If
        End Set
    End Property

    Public Property AppReviewBy() As String
        Get
            AppReviewBy = mColProperties.Item("AppReviewBy")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("AppReviewBy") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("AppReviewBy") = Value
            End If
        End Set
    End Property

    Public Property AppReviewType() As Integer
        Get
            AppReviewType = mColProperties.Item("AppReviewType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AppReviewType") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("AppReviewType") = Value
            End If
        End Set
    End Property


    Property Notes() As String
        Get
            Notes = mColProperties.Item("Notes")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Notes") <> Value Then
                MyBase.HasChanged = True
                mColProperties.Item("Notes") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the homestead for a property number and effective tax year. dtTable receives the rows
    ''' from getHomestead, and asInputs, also filled by that call, is handed with the first row to
    ''' Unpack to set this object's properties.
    ''' </summary>
    Function getInfo(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim asInputs As String(,)
        On Error GoTo ErrorHandler
        ' The False result is set first, so every early Exit Function and the path that falls out
        ' of the error handler report failure.
        getInfo = False

        ' The context must be set before tran is used. A failure here returns at once, with the
        ' error details coming from setContext.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getHomestead(sPropertyNumber, lEffTaxYear, asInputs, dtTable, lErrNo, sErrDescr) Then Exit Function
        ' When there are no rows the call still returns True and leaves every property as it was.
        ' When there are several rows, only row 0 is unpacked.
        If dtTable.Rows.Count > 0 Then
            If Not Unpack(Me, asInputs, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
        End If
        ' Returning here keeps a successful call from running into the error handler below.
        Return True
ErrorHandler:
        ' Any runtime error in the steps above jumps here. After validateError records it, the
        ' function ends with the False set at the start.
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    Function getPartyInfo(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getPartyInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        Exit Function
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Gets a real-property number from getNextRealPropertyNumber, based on sOldPropertyNumber, the
    ''' tax year and dtEffDate. The number is returned through sNewPropertyNumber, and the return
    ''' value only signals success.
    ''' </summary>
    Function getNextPropertyNumber(ByRef sNewPropertyNumber As String, ByRef sOldPropertyNumber As String, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim iEffTaxYear As Integer
        Dim lsResult As String(,)
        On Error GoTo ErrorHandler
        getNextPropertyNumber = False

        ' The service expects an effective tax year, so the plain tax year is converted through
        ' goCalendar before any context is set. If the conversion fails, the service is never
        ' called.
        If Not goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getNextRealPropertyNumber(sOldPropertyNumber, iEffTaxYear, dtEffDate, lsResult, lErrNo, sErrDescr) Then Exit Function
        ' The number is read from the first cell of the result grid. An unset or empty grid raises
        ' an error here, which the handler turns into a False return with sNewPropertyNumber
        ' untouched.
        sNewPropertyNumber = lsResult(0, 0)
        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getNextPropertyNumberErr", msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Follows the same steps as getNextPropertyNumber, with the same effective-tax-year conversion
    ''' and the same first-cell result, but calls getPrevRealPropertyNumber.
    ''' </summary>
    Function getPrevPropertyNumber(ByRef sNewPropertyNumber As String, ByRef sOldPropertyNumber As String, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim iEffTaxYear As Integer
        Dim lsResult As String(,)
        On Error GoTo ErrorHandler
        getPrevPropertyNumber = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getPrevRealPropertyNumber(sOldPropertyNumber, iEffTaxYear, dtEffDate, lsResult, lErrNo, sErrDescr) Then Exit Function
        ' As in getNextPropertyNumber, a missing result cell raises an error, so
        ' sNewPropertyNumber is assigned only when the service returned a grid.
        sNewPropertyNumber = lsResult(0, 0)
        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getPrevPropertyNumber", msOBJECTNAME)
    End Function
End Class
