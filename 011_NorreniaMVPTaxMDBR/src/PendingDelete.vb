''' <summary>
''' Holds a pending-delete record for a property and tax year in the inherited mColProperties
''' collection, together with the requester and an integer status. It queries the transaction layer
''' for such records by status. getInfoByStatus only fills the caller's DataTable and unpacks no row
''' into this object, so the typed properties keep whatever values were set on it. The setters raise
''' HasChanged only when a value actually differs, except the id setter, which never does.
''' </summary>
Public Class PendingDelete
    Inherits Norrenia.MVPTax.MD.BR.Base
    Public Sub New()
        MyBase.New()
        msEffectiveDating = "Date"
        msOBJECTNAME = "PendingDelete"
        InitializeProperty("id", 0, "mPendingDeleteId")
        InitializeProperty("taxYear", 0, "mTaxYear")
        ' Requester starts as an empty string rather than a single space, so assigning "" to a new
        ' object leaves HasChanged false.
        InitializeProperty("Requester", "", "mRequester")
        InitializeProperty("propertyId", 0, "mPropertyId")
        InitializeProperty("Status", 0, "mStatus")
    End Sub
    Public Property pendingDeleteId() As Integer
        Get
            pendingDeleteId = mColProperties.Item("id")
        End Get
        Set(ByVal value As Integer)
            mColProperties.Item("id") = value
        End Set
    End Property
    Public Property taxYear() As Integer
        Get
            taxYear = mColProperties.Item("taxYear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("taxYear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxYear") = Value
            End If
        End Set
    End Property
    Public Property Requester() As String
        Get
            Requester = mColProperties.Item("Requester")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Requester") <> Value Then
                HasChanged = True
                mColProperties.Item("Requester") = Value
            End If
        End Set
    End Property
    Public Property propertyId() As Integer
        Get
            propertyId = mColProperties.Item("propertyId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("propertyId") <> Value Then
                HasChanged = True
                mColProperties.Item("propertyId") = Value
            End If
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Status = mColProperties.Item("Status")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("Status") <> Value Then
                HasChanged = True
                mColProperties.Item("Status") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns True as soon as the transaction call succeeds, however many rows dttable holds; a
    ''' failed setContext or query returns False.
    ''' </summary>
    Public Function getInfoByStatus(ByVal mStatus As Integer, ByVal dtEffDate As Date, ByRef dttable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getInfoByStatus = False
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getPendingDelete(mStatus, dtEffDate, dttable, lErrNo, sErrDescr) Then Exit Function
        Return True
' Reached only through On Error, because the success path returns before it; the error goes to
' validateError and the result stays False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function
    End Function
End Class
