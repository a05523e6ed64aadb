' Holds one zip code record (city, state, code, county, country and tax-year range) in the base
' class's keyed property store, and offers several zip code lookups through the shared transaction
' connection. getZipCode searches by this object's own zipCode value and, on success, overwrites
' this object with the first returned row. The getInfo lookups search by label, state or both for
' an effective tax year and leave their rows only in the caller's DataTable. Each lookup uses On
' Error GoTo, starts with a False result and returns early on a failed step, so True means every
' step succeeded and at least one row came back.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports System.Data
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Imports System.Data.OracleClient


Public Class ZipCode
    Inherits Base
    '--------------------------------------------------------------------
    ' Workfile:  zipCode.cls
    '
    ' Description:  vb class module for the ZipCode table. 
    '               Reads data from the database.
    '
    ' Modification history:
    '  Date          Reason
    '  07/29/1999    Created
    '--------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

Const scFileName As String = "zipCode.cls"

        msOBJECTNAME = "ZipCode"
        msEffectiveDating = "Date"

        ' begTaxYear and endTaxYear are registered but have no accessors in this class.
        InitializeProperty("id", 0, "mZipCodeId")
        InitializeProperty("city", " ", "mCity")
        InitializeProperty("state", " ", "mState")
        InitializeProperty("zipCode", " ", "mZipCode")
        InitializeProperty("county", 0, "mCounty")
        InitializeProperty("Country", " ", "mCountry")
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

    End Sub

    Public Property zipCodeId() As Integer
        Get
            zipCodeId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the Id bypasses the change check, so it never sets HasChanged.
            mColProperties.Item("Id") = Value
        End Set
    End Property
    Public Property city() As String
        Get
            city = mColProperties.Item("city")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("city") <> Value Then
                HasChanged = True
                mColProperties.Item("city") = Value
            End If
        End Set
    End Property
    Public Property state() As String
        Get
            state = mColProperties.Item("state")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("state") <> Value Then
                HasChanged = True
                mColProperties.Item("state") = Value
            End If
        End Set
    End Property

    Public Property zipCode() As String
        Get
            zipCode = mColProperties.Item("zipCode")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("zipCode") <> Value Then
                HasChanged = True
                mColProperties.Item("zipCode") = Value
            End If
        End Set
    End Property
    Public Property county() As Integer
        Get
            county = mColProperties.Item("county")
        End Get
        Set(ByVal Value As Integer)
            ' county is numeric and defaults to 0, while the other text fields default to a single
            ' space; the same compare-then-mark rule applies.
            If mColProperties.Item("county") <> Value Then
                HasChanged = True
                mColProperties.Item("county") = Value
            End If
        End Set
    End Property
    Public Property Country() As String
        Get
            Country = mColProperties.Item("Country")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Country") <> Value Then
                HasChanged = True
                mColProperties.Item("Country") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The caller must set zipCode before calling, since it is the search key. A successful call
    ''' then replaces this object's fields with the first matching row as of dtEffDate.
    ''' </summary>
    Public Function getZipCode(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sFunction As String = "getZipCode"

        On Error GoTo ErrorHandler
        Dim vPack(,) As String

        ' Setting False up front means each Exit Function below, and the error handler, return
        ' False unless the Unpack succeeds.
        getZipCode = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' Retrieve the zip code item
        If goTranConnect.tran.getZipCodeByZipCode(zipCode, dtEffDate, vPack, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' With two matching rows, only row 0 is unpacked into this object and the other stays only
        ' in dtTable. Zero rows returns False even though the query succeeded.
        If dtTable.Rows.Count > 0 Then
            ' Unpack the first row of the zip code list.
            If Me.Unpack(Me, vPack, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getZipCode = True
            End If
        End If

        Exit Function
' Any runtime error jumps here. validateError receives the error variables and names, and the
' function returns the False set at the start.
ErrorHandler:
        Dim lRetVal As Integer
        lRetVal = validateError(moErrorHandler, lErrNo, sErrDescr, sFunction, msOBJECTNAME)
        Exit Function
    End Function

    ''' <summary>
    ''' Lists zip codes matching sLabel for lEffTaxYear into dtTable without changing this object.
    ''' </summary>
    Public Function getInfoAll(ByVal sLabel As String, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, ByRef colZipcode As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sFunction As String = "getInfoAll"
        On Error GoTo ErrorHandler
        Dim vPack(,) As String

        getInfoAll = False

        If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        ' Retrieve the zip code items
        If goTranConnect.tran.getZipAll(sLabel, lEffTaxYear, vPack, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        ' True only when the query succeeded and returned at least one row; an empty result and a
        ' failed query both return False.
        If dtTable.Rows.Count > 0 Then
            getInfoAll = True
        End If

        Exit Function
ErrorHandler:
        Dim lRetVal As Integer
        lRetVal = validateError(moErrorHandler, lErrno, sErrDescr, sFunction, msOBJECTNAME)
        Exit Function

    End Function
    ''' <summary>
    ''' Searches within the state given by sStateLabel for entries matching sFindLabel, and returns
    ''' the rows only in dtTable.
    ''' </summary>
    Public Function getInfoByZipAndState(ByVal sStateLabel As String, ByVal sFindLabel As String, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, ByRef colZipcode As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sFunction As String = "getInfoByZipAndState"
        On Error GoTo ErrorHandler
        Dim vPack(,) As String

        getInfoByZipAndState = False

        If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        ' Retrieve the zip code items
        If goTranConnect.tran.getZipcodeByState(sStateLabel, sFindLabel, lEffTaxYear, vPack, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            getInfoByZipAndState = True
        End If

        Exit Function
ErrorHandler:
        Dim lRetVal As Integer
        lRetVal = validateError(moErrorHandler, lErrno, sErrDescr, sFunction, msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Lists the zip codes of one state for the effective tax year, with the rows going only to
    ''' dtTable.
    ''' </summary>
    Public Function getInfoState(ByVal sStateLabel As String, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, ByRef colZipcode As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sFunction As String = "getInfoState"
        On Error GoTo ErrorHandler
        Dim vPack(,) As String

        getInfoState = False

        If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        ' Retrieve the zip code items
        If goTranConnect.tran.getZipcodeState(sStateLabel, lEffTaxYear, vPack, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            getInfoState = True
        End If

        Exit Function
ErrorHandler:
        Dim lRetVal As Integer
        lRetVal = validateError(moErrorHandler, lErrno, sErrDescr, sFunction, msOBJECTNAME)
        Exit Function

    End Function

    ''' <summary>
    ''' Looks up zip codes by the text in sLabel through a different query from getInfoAll, with the
    ''' same False-first and row-count rules.
    ''' </summary>
    Public Function getInfoByZip(ByVal sLabel As String, ByVal lEffTaxYear As Long, ByRef dtTable As DataTable, ByRef colZipcode As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Const sFunction As String = "getInfoByZip"
        On Error GoTo ErrorHandler
        Dim vPack(,) As String
        getInfoByZip = False

        If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        'Retrieve the zip code items
        If goTranConnect.tran.getZipcodeByString(sLabel, lEffTaxYear, vPack, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            getInfoByZip = True
        End If

        Exit Function
' As in the other lookups, an error lands here and the function returns False after validateError.
ErrorHandler:
        Dim lRetVal As Integer
        lRetVal = validateError(moErrorHandler, lErrno, sErrDescr, sFunction, msOBJECTNAME)
        Exit Function

    End Function

End Class
