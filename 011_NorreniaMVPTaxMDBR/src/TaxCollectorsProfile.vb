' Holds one tax collector's profile for a tax district: address, contact details, office hours,
' commission and print settings. Values live under string keys in the inherited mColProperties
' collection rather than in fields. The constructor seeds each key with a default, and the typed
' properties then read and write those entries, trimming over-long text and raising HasChanged
' when a value differs. getInfo fills the object from the first row the transaction connection
' returns for a district and effective tax year. Option Strict Off lets the Object items of the
' collection convert implicitly to each property's type and be compared late-bound against new
' values.
Option Strict Off
Option Explicit On

Public Class TaxCollectorsProfile
    Inherits Base

    ''' <summary>
    ''' Exposed through colTaxCollectorsProfile; within this class it is only created and handed
    ''' out, never filled.
    ''' </summary>
    Private mcolTaxCollectorsProfile As Collection

    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "TaxCollectorsProfile"
        msEffectiveDating = "TaxYear"
        mcolTaxCollectorsProfile = New Collection

        ' The getters read mColProperties under these same names, so each key must be set up here
        ' before any property is read. Text fields start as a space and numeric ones as 0.
        ' Collection keys are case-insensitive, so getters using "city" or "TaxCollectorNameId"
        ' match "City" and "taxcollectorNameId".
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("TaxDistrictId", 0, "mtaxDistrictId")
        InitializeProperty("id", 0, "mtaxcollectorsprofileId")
        InitializeProperty("taxcollectorNameId", 0, "mtaxcollectorNameId")
        InitializeProperty("Address1", " ", "mAddressLine1")
        InitializeProperty("Address2", " ", "mAddressLine2")
        InitializeProperty("City", " ", "mcity")
        InitializeProperty("State", 0, "mstate")
        InitializeProperty("ZipCode", " ", "mzipcode")
        InitializeProperty("Email", " ", "memail")
        InitializeProperty("CollectorRelationship", " ", "mCollectorRelationship")
        InitializeProperty("CollectorId", " ", "mCollectorId")
        InitializeProperty("CommunicationFormat", 0, "mCommunicationFormat")
        InitializeProperty("PhoneNumber", " ", "mPhoneNumber")
        InitializeProperty("HoursL1", " ", "mhoursline1")
        InitializeProperty("HoursL2", " ", "mhoursline2")
        InitializeProperty("HoursL3", " ", "mhoursline3")
        ' Defaults to two spaces, unlike the single-space default of the other text fields.
        InitializeProperty("HoursL4", "  ", "mhoursLine4")
        InitializeProperty("CommissionPlan", " ", "mCommissionPlan")
        InitializeProperty("TaxBillPrintSeq", " ", "mTaxBillPrintSeq")
    End Sub
    ''' <summary>
    ''' Maps to the key registered as "id"; like TaxDistrictId and state, its setter stores without
    ''' touching HasChanged.
    ''' </summary>
    Public Property taxcollectorsprofileId() As Integer
        Get
            taxcollectorsprofileId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property colTaxCollectorsProfile() As Collection
        Get
            colTaxCollectorsProfile = mcolTaxCollectorsProfile
        End Get
        Set(ByVal Value As Collection)
            mcolTaxCollectorsProfile = Value
        End Set
    End Property

    Public Property TaxDistrictId() As Integer
        Get
            TaxDistrictId = mColProperties.Item("TaxDistrictId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("TaxDistrictId") = Value
        End Set
    End Property

    Public Property TaxCollectorNameId() As Integer
        Get
            TaxCollectorNameId = mColProperties.Item("TaxCollectorNameId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("TaxCollectorNameId") = Value
        End Set
    End Property

    Public Property CollectorId() As String
        Get
            CollectorId = mColProperties.Item("CollectorId")
        End Get
        Set(ByVal Value As String)
            ' Trimming happens before the comparison, so a 30-character value is stored as its
            ' first 25 characters. It counts as unchanged if those 25 already match the stored
            ' value.
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If
            ' Raises HasChanged even on a new record, unlike the Email, address and hours setters.
            If Value <> mColProperties.Item("CollectorId") Then
                HasChanged = True
            End If

            mColProperties.Item("CollectorId") = Value
        End Set
    End Property

    Public Property city() As String
        Get
            city = mColProperties.Item("city")
        End Get
        Set(ByVal Value As String)
            ' Same 25-character limit as CollectorId.
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If
            If Value <> mColProperties.Item("city") Then
                HasChanged = True
            End If

            mColProperties.Item("city") = Value
        End Set
    End Property

    Public Property state() As Integer
        Get
            state = mColProperties.Item("state")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("state") = Value
        End Set
    End Property

    Public Property zipCode() As String
        Get
            zipCode = mColProperties.Item("zipCode")
        End Get
        Set(ByVal Value As String)
            ' A 10-character limit: "12345-67890" (11 characters) is stored as "12345-6789".
            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If
            If Value <> mColProperties.Item("zipCode") Then
                HasChanged = True
            End If

            mColProperties.Item("zipCode") = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Email = mColProperties.Item("Email")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            ' With Not IsNew, edits to a new record never raise HasChanged, but the value is still
            ' stored below. VB's And evaluates both operands; it does not short-circuit.
            If Value <> mColProperties.Item("Email") And Not IsNew Then
                HasChanged = True
            End If

            mColProperties.Item("Email") = Value
        End Set
    End Property

    Public Property CollectorRelationship() As Char
        Get
            CollectorRelationship = mColProperties.Item("CollectorRelationship")
        End Get
        Set(ByVal Value As Char)
            ' The value is written only when it differs from the stored entry, whose default is a
            ' one-space string compared here against a Char.
            If mColProperties.Item("CollectorRelationship") <> Value Then
                HasChanged = True
                mColProperties.Item("CollectorRelationship") = Value
            End If
        End Set
    End Property

    Public Property Address1() As String
        Get
            Address1 = mColProperties.Item("Address1")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("Address1") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("Address1") = Value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Address2 = mColProperties.Item("Address2")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("Address2") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("Address2") = Value
        End Set
    End Property

    Public Property CommunicationFormat() As Integer
        Get
            CommunicationFormat = mColProperties.Item("CommunicationFormat")
        End Get
        Set(ByVal Value As Integer)

            ' Any differing value raises HasChanged, with no IsNew check.
            If mColProperties.Item("CommunicationFormat") <> Value Then
                HasChanged = True
            End If

            mColProperties.Item("CommunicationFormat") = Value
        End Set
    End Property
    Public Property PhoneNumber() As String
        Get
            PhoneNumber = mColProperties.Item("PhoneNumber")
        End Get
        Set(ByVal Value As String)
            ' Limited to 15 characters; as with the Char properties, the entry is written only
            ' when it differs.
            If Len(Value) > 15 Then
                Value = Mid(Value, 1, 15)
            End If
            If mColProperties.Item("PhoneNumber") <> Value Then
                HasChanged = True
                mColProperties.Item("PhoneNumber") = Value
            End If
        End Set
    End Property

    Public Property HoursL1() As String
        Get
            HoursL1 = mColProperties.Item("HoursL1")
        End Get
        Set(ByVal Value As String)
            ' Each hours line is limited to 40 characters and follows the same IsNew rule as the
            ' address lines.
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("HoursL1") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("HoursL1") = Value
        End Set
    End Property

    Public Property HoursL2() As String
        Get
            HoursL2 = mColProperties.Item("HoursL2")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("HoursL2") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("HoursL2") = Value
        End Set
    End Property

    Public Property HoursL3() As String
        Get
            HoursL3 = mColProperties.Item("HoursL3")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("HoursL3") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("HoursL3") = Value
        End Set
    End Property

    Public Property HoursL4() As String
        Get
            HoursL4 = mColProperties.Item("HoursL4")
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If
            If Value <> mColProperties.Item("HoursL4") And Not IsNew Then
                HasChanged = True
            End If
            mColProperties.Item("HoursL4") = Value
        End Set
    End Property

    Public Property CommissionPlan() As String
        Get
            CommissionPlan = mColProperties.Item("CommissionPlan")
        End Get
        Set(ByVal Value As String)
            ' Stored as given, with no length limit and no change flag.
            mColProperties.Item("CommissionPlan") = Value
        End Set
    End Property

    Public Property TaxBillPrintSeq() As Char
        Get
            TaxBillPrintSeq = mColProperties.Item("TaxBillPrintSeq")
        End Get
        Set(ByVal Value As Char)
            If mColProperties.Item("TaxBillPrintSeq") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxBillPrintSeq") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the lookup succeeds, even if it finds no rows; in that case the properties
    ''' keep their current values. On failure it returns False, with lErrNo and sErrDescr filled by
    ''' the failing call or the error handler. dtTable is ByRef and receives the query result for
    ''' the caller.
    ''' </summary>
    Public Function getInfo(ByVal iTaxDist As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo LocalError

        Dim sWhere(,) As String
        Dim dtRow As DataRow
        Dim lFrom As Integer
        getInfo = False

        ' The connection's context is set before the query runs; if this fails, the function exits
        ' returning False.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        ' sWhere is declared without contents and passed to the query. The same array then goes to
        ' Unpack together with the row.
        If Not goTranConnect.tran.getTaxCollectorsProfile(iTaxDist, lEffTaxYear, sWhere, dtTable, lErrNo, sErrDescr) Then
            Exit Function
        End If
        ' Only the first row is unpacked into this object, and any further rows are ignored. lFrom
        ' starts at 0 and is passed ByRef-style to Unpack as the starting position.
        If dtTable.Rows.Count > 0 Then
            lFrom = 0
            dtRow = dtTable.Rows(0)
            Call Unpack(Me, sWhere, dtRow, lFrom, lErrNo, sErrDescr)
        End If

        getInfo = True

        Exit Function

' Any runtime error after On Error lands here. Because getInfo is set True only after the unpack,
' an error at any earlier step leaves the result False. validateError receives the error outputs
' along with the method and object names.
LocalError:
        Call basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function
End Class
