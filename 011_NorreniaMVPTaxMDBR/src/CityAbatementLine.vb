' Holds one abatement line, tied to a parent record by CityAbatementId and carrying AbatementYear,
' PctExempt and ExemptAmount, using the same keyed property store and change tracking as
' CityAbatement. getInfo loads a line by parent id and effective tax year and unpacks its first
' row into the object, while getCityAbatementLine only returns a DataTable. The property-number
' lookups and checkForFutureYear follow the same steps as in CityAbatement. Getters convert each
' stored value with CType to the property's declared type.
Option Explicit On

Public Class CityAbatementLine
    Inherits Base

    ' local variable(s) to hold property value(s)
    Private mcolCityAbatementLine As Collection 'local copy

    ''' <summary>
    ''' All seven keys start at 0, so a new line reads CityAbatementId 0 and PctExempt 0 until it is
    ''' loaded or assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "CityAbatementLine"
        msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mCityAbatementLineId")
        InitializeProperty("CityAbatementId", 0, "mcityAbatementId")
        InitializeProperty("AbatementYear", 0, "mabatementYear")
        InitializeProperty("PctExempt", 0, "mpctExempt")
        InitializeProperty("ExemptAmount", 0, "mexemptAmount")
    End Sub

    Public Property CityAbatementLineId() As Integer
        Get
            ' CType converts the stored value to Integer on every read; these properties have no
            ' error handler, so a value that cannot convert raises its error straight to the
            ' caller.
            CityAbatementLineId = CType(mColProperties.Item("id"), Integer)
        End Get
        Set(ByVal value As Integer)
            ' As with the parent record, setting the id does not raise HasChanged.
            mColProperties.Item("id") = value
        End Set
    End Property

    Public Property colCityAbatementLine() As Collection
        Get
            colCityAbatementLine = mcolCityAbatementLine
        End Get
        Set(ByVal value As Collection)
            mcolCityAbatementLine = value
        End Set
    End Property

    Public Property CityAbatementId() As Integer
        Get
            CityAbatementId = CType(mColProperties.Item("CityAbatementId"), Integer)
        End Get
        Set(ByVal value As Integer)
            ' HasChanged is raised and the value stored only when the new value differs from the
            ' stored one.
            If (mColProperties.Item("CityAbatementId") <> value) Then
                HasChanged = True
                mColProperties.Item("CityAbatementId") = value
            End If
        End Set
    End Property

    Public Property AbatementYear() As Integer
        Get
            AbatementYear = CType(mColProperties.Item("AbatementYear"), Integer)
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("AbatementYear") <> value) Then
                HasChanged = True
                mColProperties.Item("AbatementYear") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PctExempt is stored and read as an Integer, so a fractional percentage cannot be held here,
    ''' while ExemptAmount below is a Decimal.
    ''' </summary>
    Public Property PctExempt() As Integer
        Get
            PctExempt = CType(mColProperties.Item("PctExempt"), Integer)
        End Get
        Set(ByVal value As Integer)
            If (mColProperties.Item("PctExempt") <> value) Then
                HasChanged = True
                mColProperties.Item("PctExempt") = value
            End If
        End Set
    End Property

    Public Property ExemptAmount() As Decimal
        Get
            ExemptAmount = CType(mColProperties.Item("ExemptAmount"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            If (mColProperties.Item("ExemptAmount") <> value) Then
                HasChanged = True
                mColProperties.Item("ExemptAmount") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Looks up lines by the parent iCityAbatementId and lEffTaxYear. When several rows come back
    ''' only the first is unpacked; with none it returns True and the properties stay as they were.
    ''' </summary>
    Public Function getInfo(ByVal iCityAbatementId As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, _
         Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim params(,) As String

        getInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getCityAbatementLine(iCityAbatementId, lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            If Not Unpack(Me, params, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
        End If

        Return True
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function


    ''' <summary>
    ''' Same steps as CityAbatement.getNextPropertyNumber: the tax year is converted through
    ''' goCalendar before the lookup, and the new number is params(0, 0).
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
    ''' Mirror of getNextPropertyNumber using the previous-number lookup.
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
    ''' Nonzero EndTaxYear other than 999999999 gives True; 0 and 999999999 give False.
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
    ''' Returns only the DataTable from getCityAbatementLineDel. That call receives no id or year
    ''' from this method, so its rows do not depend on this object's state, and nothing is unpacked.
    ''' </summary>
    Public Function getCityAbatementLine(ByRef dtTable As DataTable, _
               Optional ByRef lErrNo As Integer = 0, _
               Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String
        On Error GoTo ErrorHandler

        getCityAbatementLine = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getCityAbatementLineDel(params, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getCityAbatementLine", msOBJECTNAME)
        Exit Function

    End Function

End Class
