''' <summary>
''' Represents a street name with direction and suffix codes and an approval date, kept in the
''' inherited property store with change tracking, and looks up street names through the transaction
''' connection. The three lookup functions share one pattern. Each sets the connection context, runs
''' a query keyed by a label and an effective tax year, and hands the rows back in dtTable. Each
''' reports True only when at least one row came back, and none of them unpacks rows into this
''' instance.
''' </summary>
Public Class StreetName
    Inherits Base

    ''' <summary>
    ''' Exposed through colStreetName; unlike SQLWhereUsed it is not created in the constructor, so
    ''' it is Nothing until a caller assigns one.
    ''' </summary>
    Private mcolStreetName As Collection
    Public Sub New()
        msOBJECTNAME = "StreetName"
        ' Effective dating by tax year, in contrast to the "Date" mode of SpecialAssessment.
        msEffectiveDating = "TaxYear"

        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("id", 0, "mStreetNameId")

        ' Direction and suffix are held as integer codes that default to 0.
        Call InitializeProperty("Dir", 0, "mDirection")
        Call InitializeProperty("Suffix", 0, "mSuffix")
        Call InitializeProperty("StreetName", "", "mStreetName")
        ' The approval date defaults to the value of dtNow when the object is built.
        Call InitializeProperty("ApprovalDate", dtNow, "mApprovalDate")
    End Sub

    Public Property colStreetName() As Collection
        Get
            colStreetName = mcolStreetName
        End Get
        Set(ByVal Value As Collection)
            mcolStreetName = Value
        End Set
    End Property

    Public Property StreetNameId() As Integer
        Get
            StreetNameId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' The id setter stores without comparing and never raises HasChanged.
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property Dir() As Integer
        Get
            Dir = mColProperties.Item("Dir")
        End Get
        Set(ByVal lValue As Integer)
            ' Dir, Suffix, StreetName and ApprovalDate store and flag only when the value differs,
            ' so reassigning the same value leaves HasChanged as it was.
            If lValue <> mColProperties.Item("Dir") Then
                HasChanged = True
                mColProperties.Item("Dir") = lValue
            End If
        End Set
    End Property

    Public Property Suffix() As Integer
        Get
            Suffix = mColProperties.Item("Suffix")
        End Get
        Set(ByVal lValue As Integer)
            If lValue <> mColProperties.Item("Suffix") Then
                HasChanged = True
                mColProperties.Item("Suffix") = lValue
            End If
        End Set
    End Property

    Public Property StreetName() As String
        Get
            StreetName = mColProperties.Item("StreetName")
        End Get
        Set(ByVal svalue As String)
            ' No length limit is applied to the name here, unlike the 255-character trim in
            ' SQLWhereUsed.
            If svalue <> mColProperties.Item("StreetName") Then
                HasChanged = True
                mColProperties.Item("StreetName") = svalue
            End If
        End Set
    End Property

    Public Property ApprovalDate() As Date
        Get
            ApprovalDate = mColProperties.Item("ApprovalDate")
        End Get
        Set(ByVal dtValue As Date)
            If dtValue <> mColProperties.Item("ApprovalDate") Then
                HasChanged = True
                mColProperties.Item("ApprovalDate") = dtValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' lEffTaxYear is typed String and goes to the query exactly as given.
    ''' </summary>
    Public Function getInfoAll( _
        ByVal sLabel As String, _
        ByVal lEffTaxYear As String, _
        ByRef dtTable As DataTable, _
    ByRef colStreetName As Collection, _
    Optional ByRef lErrno As Integer = 0, _
    Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo PROC_ERR

        getInfoAll = False
        Dim sArray(,) As String

        If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        ' A failed setContext or query exits with False and whatever error details those calls
        ' return.
        If Not goTranConnect.tran.getStreetNameAll(sLabel, lEffTaxYear, sArray, dtTable, lErrno, sErrDescr) Then Exit Function

        ' An empty result returns False even though the query succeeded, so a False return covers
        ' both no matches and a failed call.
        If dtTable.Rows.Count > 0 Then
            getInfoAll = True
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' If validateError accepts the error the function ends with its initial False; otherwise
        ' Resume retries the failing statement.
        If validateError(moErrorHandler, lErrno, sErrDescr, "getInfoAll", msOBJECTNAME) Then
        Else
            Resume
        End If
    End Function

    Public Function getInfoByNumber( _
        ByVal sLabel As String, _
        ByVal lEffTaxYear As String, _
        ByRef dtTable As DataTable, _
    ByRef colStreetName As Collection, _
    Optional ByRef lErrno As Integer = 0, _
    Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo PROC_ERR

        getInfoByNumber = False
        Dim sArray(,) As String

        If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        ' Same flow as getInfoAll, using the number-based street query; True only when rows came
        ' back.
        If Not goTranConnect.tran.getStreetNameByNumber(sLabel, lEffTaxYear, sArray, dtTable, lErrno, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            getInfoByNumber = True
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByNumber", msOBJECTNAME) Then
        Else
            Resume
        End If
    End Function

    Public Function getInfoByString( _
        ByVal sLabel As String, _
        ByVal lEffTaxYear As String, _
        ByRef dtTable As DataTable, _
    ByRef colStreetName As Collection, _
    Optional ByRef lErrno As Integer = 0, _
    Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo PROC_ERR

        getInfoByString = False
        Dim sArray(,) As String

        If Not goTranConnect.setContext(False, lErrno, sErrDescr) Then Exit Function
        ' Same flow again, using the string-based street query; the error handler below behaves as
        ' in getInfoAll.
        If Not goTranConnect.tran.getStreetNameByString(sLabel, lEffTaxYear, sArray, dtTable, lErrno, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            getInfoByString = True
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        If validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByString", msOBJECTNAME) Then
        Else
            Resume
        End If
    End Function

End Class
