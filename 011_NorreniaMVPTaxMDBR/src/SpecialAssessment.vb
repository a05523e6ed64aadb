''' <summary>
''' Represents one special assessment on a property for a tax set detail and bill type, kept in the
''' inherited property store with change tracking, and loads it through the transaction connection.
''' Each setter except BillType and Critical_Audit raises HasChanged when the new value differs and
''' then stores it. A changed Multiplier also raises Critical_Audit. getInfo and getInfobyPropertyID
''' fill this instance from the first returned row, while getAllPropertiesForRollOver only hands
''' back a DataTable for the caller to read.
''' </summary>
Public Class SpecialAssessment
    Inherits Base

    Public Sub New()
        msOBJECTNAME = "SpecialAssessment"
        ' Effective-dating mode is set to "Date", whereas StreetName sets "TaxYear".
        msEffectiveDating = "Date"

        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("id", 0, "mSpecialAssessmentId")
        Call InitializeProperty("PropertyID", 0, "mpropertyId")
        Call InitializeProperty("TaxSetDetailsId", 0, "mtaxsetdetailsid")
        Call InitializeProperty("OverrideRate", 0, "moverrideRate")
        Call InitializeProperty("Multiplier", 0, "mMultiplier")
        ' PartYear defaults to the text "0", matching its String property.
        Call InitializeProperty("PartYear", "0", "mpart_cr_code")
        Call InitializeProperty("BillType", 0, "mbilltype")
        Call InitializeProperty("SBTaxable", "N", "msbTaxable")
        Call InitializeProperty("Taxyear", 0, "MTAXYEAR")
        ' Critical_Audit starts False and is raised by the Multiplier setter; nothing in this
        ' class sets it back to False.
        Call InitializeProperty("Critical_Audit", False, "")
    End Sub

    Public Property SBTaxable() As String
        Get
            SBTaxable = mColProperties.Item("SBTaxable")
        End Get
        Set(ByVal Value As String)
            ' Unlike SQLWhereUsed, these setters store the value even when it is unchanged; only
            ' the HasChanged flag depends on the comparison.
            If (mColProperties.Item("SBTaxable") <> Value) Then HasChanged = True
            mColProperties.Item("SBTaxable") = Value
        End Set
    End Property

    Public Property Taxyear() As Integer
        Get
            Taxyear = mColProperties.Item("Taxyear")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("Taxyear") <> Value) Then HasChanged = True
            mColProperties.Item("Taxyear") = Value
        End Set
    End Property

    Public Property SpAssID() As Integer
        Get
            SpAssID = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("id") <> Value) Then HasChanged = True
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property PropertyID() As Integer
        Get
            PropertyID = mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("PropertyID") <> Value) Then HasChanged = True
            mColProperties.Item("PropertyID") = Value
        End Set
    End Property


    Public Property TaxSetDetailsId() As Integer
        Get
            TaxSetDetailsId = mColProperties.Item("TaxSetDetailsId")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("TaxSetDetailsId") <> Value) Then HasChanged = True
            mColProperties.Item("TaxSetDetailsId") = Value
        End Set
    End Property

    Public Property OverrideRate() As Decimal
        Get
            OverrideRate = mColProperties.Item("OverrideRate")
        End Get
        Set(ByVal Value As Decimal)
            If (mColProperties.Item("OverrideRate") <> Value) Then HasChanged = True
            mColProperties.Item("OverrideRate") = Value
        End Set
    End Property

    Public Property Multiplier() As Decimal
        Get
            Multiplier = mColProperties.Item("Multiplier")
        End Get
        Set(ByVal Value As Decimal)
            ' A changed multiplier marks the record for critical audit as well as changed;
            ' assigning the same value raises neither flag.
            If (mColProperties.Item("Multiplier") <> Value) Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties.Item("Multiplier") = Value
        End Set
    End Property

    Public Property PartYear() As String
        Get
            PartYear = mColProperties.Item("PartYear")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("PartYear") <> Value) Then HasChanged = True
            mColProperties.Item("PartYear") = Value
        End Set
    End Property

    Public Property BillType() As Integer
        Get
            BillType = mColProperties.Item("BillType")
        End Get
        Set(ByVal Value As Integer)
            ' There is no comparison here, so changing BillType alone leaves HasChanged as it was.
            mColProperties.Item("BillType") = Value
        End Set
    End Property

    Public Property Critical_Audit() As Boolean
        Get
            Critical_Audit = mColProperties.Item("Critical_Audit")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties.Item("Critical_Audit") = Value
        End Set
    End Property

    ''' <summary>
    ''' A failing setContext or getSpAssess returns False with the error outputs those calls give
    ''' back, and any run-time error jumps to PROC_ERR.
    ''' </summary>
    Public Function getInfo( _
           ByVal iPropID As Integer, _
           ByVal BillType As Integer, _
           ByVal lEffTaxYear As Integer, _
           ByRef dtTable As DataTable, _
           Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR

        Dim sArray(,) As String
        getInfo = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' The query receives the effective tax year converted to text.
        If Not goTranConnect.tran.getSpAssess(iPropID, CStr(lEffTaxYear), BillType, sArray, dtTable, lErrNo, sErrDescr) Then Exit Function
        ' Only the first row is unpacked into this instance and any extra rows stay in dtTable for
        ' the caller; with no rows the method still returns True and leaves the current values in
        ' place.
        If dtTable.Rows.Count > 0 Then
            Unpack(Me, sArray, dtTable.Rows(0), 0, lErrNo, sErrDescr)
        End If

        getInfo = True

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' When validateError accepts the error the method returns False; otherwise Resume re-runs
        ' the statement that raised it.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
            getInfo = False
        Else
            Resume
        End If
    End Function

    Public Function getAllPropertiesForRollOver( _
  ByVal iTaxYear As Integer, ByVal BillType As Integer, _
  ByRef dtTable As DataTable, _
  Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim lPrevYear As Integer
        Dim sArray(,) As String
        getAllPropertiesForRollOver = False
        ' Builds a single bound from the year followed by five nines, e.g. iTaxYear 7 gives 7 *
        ' 100000 + 99999 = 799999; iTaxYear above 21474 would overflow Integer.
        lPrevYear = iTaxYear * 100000 + 99999
        Try
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                ' Success here only means dtTable was filled; nothing is unpacked into this
                ' instance.
                If goTranConnect.tran.getAllPropertiesForRollOver(iTaxYear, lPrevYear, BillType, sArray, dtTable, lErrNo, sErrDescr) Then
                    getAllPropertiesForRollOver = True
                End If
            End If
        Catch ex As Exception
            ' Exceptions are passed to ErrHandle and the method returns its initial False.
            Call ErrHandle(ex)
        End Try

PROC_EXIT:
        Exit Function

    End Function

    Public Function getInfobyPropertyID( _
           ByVal iPropID As Integer, _
           ByVal iTaxYear As Integer,
                  ByVal dtEffDate As Date,
           ByRef dtTable As DataTable, _
           Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo PROC_ERR

        Dim sArray(,) As String

        getInfobyPropertyID = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' Same flow as getInfo, but the lookup is by tax year and effective date instead of bill
        ' type and effective tax year; only the first row is unpacked, and an empty result still
        ' returns True.
        If Not goTranConnect.tran.getSpAssessByPropertyId(iPropID, iTaxYear, dtEffDate, sArray, dtTable, lErrNo, sErrDescr) Then Exit Function
        If dtTable.Rows.Count > 0 Then
            Unpack(Me, sArray, dtTable.Rows(0), 0, lErrNo, sErrDescr)
        End If

        getInfobyPropertyID = True

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' Same error handling as getInfo: False when validateError accepts the error, otherwise
        ' Resume retries the failing statement.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfobyPropertyID", msOBJECTNAME) Then
            getInfobyPropertyID = False
        Else
            Resume
        End If
    End Function

End Class
