''' <summary>
''' Represents one lender as a Base record whose values sit in mColProperties under short keys,
''' which the constructor registers with a default and a data column name. Each setter writes only
''' when the new value differs from the stored one, and then sets HasChanged. The three lookup
''' functions first call goTranConnect.setContext and then ask goTranConnect.tran for a DataTable.
''' Two of them turn every row into a new Lender through unPackMe, which clears the change flags
''' last. Failures come back as False, with details in the ByRef lErrNo and sErrDescr.
''' </summary>
Public Class Lender
    Inherits Norrenia.MVPTax.MD.BR.Base

    ''' <summary>
    ''' Backing store for mcolLender; the property hands out and accepts the Collection reference
    ''' itself, so callers share one instance with this object.
    ''' </summary>
    Private mcolLenderInfo As Collection

    Public Property mcolLender() As Collection
        Get
            mcolLender = mcolLenderInfo
        End Get
        Set(ByVal Value As Collection)
            mcolLenderInfo = Value
        End Set
    End Property

    Public Property lendername() As String
        Get
            lendername = CStr(mColProperties.item("lname"))
        End Get
        Set(ByVal Value As String)
            ' Writing the value that is already stored is not a change: HasChanged stays as it
            ' was, and only a differing value is written and flags the object.
            If mColProperties.item("lname") <> Value Then
                HasChanged = True
                mColProperties.item("lname") = Value
            End If
        End Set
    End Property

    Public Property lCity() As String
        Get
            lCity = CStr(mColProperties.item("city"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("city") <> Value Then
                HasChanged = True
                mColProperties.item("city") = Value
            End If
        End Set
    End Property

    Public Property lcode() As String
        Get
            lcode = CStr(mColProperties.item("lendercode"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("lendercode") <> Value Then
                HasChanged = True
                mColProperties.item("lendercode") = Value
            End If
        End Set
    End Property

    Public Property laddress1() As String
        Get
            laddress1 = CStr(mColProperties.item("address1"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("address1") <> Value Then
                HasChanged = True
                mColProperties.item("address1") = Value
            End If
        End Set
    End Property

    Public Property laddress2() As String
        Get
            laddress2 = CStr(mColProperties.item("address2"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("address2") <> Value Then
                HasChanged = True
                mColProperties.item("address2") = Value
            End If
        End Set
    End Property

    Public Property lenderid() As Integer
        Get
            lenderid = CInt(mColProperties.item("id"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.item("id") <> Value Then
                HasChanged = True
                mColProperties.item("id") = Value
            End If
        End Set
    End Property

    Public Property LBankID() As String
        Get
            LBankID = CStr(mColProperties.item("bankid"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("bankid") <> Value Then
                HasChanged = True
                mColProperties.item("bankid") = Value
            End If
        End Set
    End Property
    Public Property LBANKNAME() As String
        Get
            LBANKNAME = CStr(mColProperties.item("bankname"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("bankname") <> Value Then
                HasChanged = True
                mColProperties.item("bankname") = Value
            End If
        End Set
    End Property

    Public Property LPhone() As String
        Get
            LPhone = CStr(mColProperties.item("phone"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("phone") <> Value Then
                HasChanged = True
                mColProperties.item("phone") = Value
            End If
        End Set
    End Property

    Public Property LFax() As String
        Get
            LFax = CStr(mColProperties.item("Fax"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("Fax") <> Value Then
                HasChanged = True
                mColProperties.item("Fax") = Value
            End If
        End Set
    End Property
    Public Property Lzipcode() As String
        Get
            ' The key is registered with the number 0 in New, so a Lender that was never loaded
            ' returns "0" here rather than an empty string.
            Lzipcode = CStr(mColProperties.item("zipcode"))
        End Get
        Set(ByVal Value As String)
            If mColProperties.item("zipcode") <> Value Then
                HasChanged = True
                mColProperties.item("zipcode") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Country and state are kept as integer codes with default 0; unPackMe fills them from
    ''' MCOUNTRY and MSTATE with CInt.
    ''' </summary>
    Public Property Lcountry() As Integer
        Get
            Lcountry = CInt(mColProperties.item("country"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.item("country") <> Value Then
                HasChanged = True
                mColProperties.item("country") = Value
            End If
        End Set
    End Property
    Public Property LState() As Integer
        Get
            LState = CInt(mColProperties.item("state"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.item("state") <> Value Then
                HasChanged = True
                mColProperties.item("state") = Value
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Dim tmp As Collection
        tmp = New Collection
        ' Each function below passes msOBJECTNAME to validateError to name where an error came
        ' from.
        msOBJECTNAME = "Lender"
        msEffectiveDating = "Date"
        ' The keys used by the accessors are registered here, each with its default and a column
        ' name; the column names are the same ones unPackMe reads from a row.
        Call InitializeProperty("id", 0, "MLENDERID")
        Call InitializeProperty("lname", "", "MNAME")
        Call InitializeProperty("effstatus", " ", "meffstatus")
        Call InitializeProperty("lendercode", "", "MLENDERCODE")
        Call InitializeProperty("address1", "", "MADDRESS1")
        Call InitializeProperty("address2", "", "MADDRESS2")
        Call InitializeProperty("city", "", "MCITY")
        Call InitializeProperty("state", 0, "MSTATE")
        Call InitializeProperty("zipcode", 0, "MZIPCODE")
        Call InitializeProperty("country", 0, "MCOUNTRY")
        Call InitializeProperty("bankid", "", "MBANKCODE")
        Call InitializeProperty("bankname", "", "MBANKNAME")
        Call InitializeProperty("phone", "", "MPHONE")
        Call InitializeProperty("fax", "", "MFAX")
    End Sub
    ''' <summary>
    ''' Returns True only when setContext, the data layer lookup and the unpacking of each row into
    ''' colLenderInfo succeed. On failure the details come back through lErrNo and sErrDescr.
    ''' </summary>
    Public Function getLenderInfoByLenderId(ByVal dtEffDate As Date, ByRef colLenderInfo As Collection, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sKey As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sRows(,) As String
        getLenderInfoByLenderId = False

        'gather all resources
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        ' The collection is replaced only after setContext succeeds, so a failed context leaves
        ' the caller's collection as passed. A later failure leaves it empty or holding the
        ' lenders unpacked so far.
        colLenderInfo = New Collection
        ' The data layer fills dtTable through ByRef, and it is the only result read below; sKey
        ' is forwarded unchanged.
        If goTranConnect.tran.getLenderInfoByLenderID(dtEffDate, sRows, dtTable, lErrNo, sErrDescr, sKey) = False Then Exit Function
        Dim oLenderInfo As Lender
        Dim oRow As DataRow
        For Each oRow In dtTable.Rows
            oLenderInfo = New Lender
            ' unPackMe fills the new object, not Me; if it fails, the function stops with False
            ' and the error details unPackMe set.
            If unPackMe(oLenderInfo, oRow, lErrNo, sErrDescr) = False Then Exit Function
            colLenderInfo.Add(oLenderInfo)
        Next oRow

        getLenderInfoByLenderId = True
        Exit Function

' Any runtime error in the steps above lands here and is passed to validateError with this
' method's name, and the result stays False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getLenderInfoByLenderId", msOBJECTNAME)
        getLenderInfoByLenderId = False

    End Function
    Public Function getAllLenderInfoByVal(ByVal dtEffDate As Date, ByVal lEffTaxYear As Integer, ByRef colLenderInfo As Collection, ByRef dtLender As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim sRows(,) As String
        Dim oLenderInfo As Lender
        Dim oRow As DataRow

        getAllLenderInfoByVal = False
        ' This is reset before setContext, so the caller gets a fresh collection even when the
        ' context cannot be set.
        colLenderInfo = New Collection

        'gather all resources
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.getAllLenderInfo(dtEffDate, lEffTaxYear, sRows, dtLender, lErrNo, sErrDescr) = True Then
            ' True is set before the loop so that a row failing in unPackMe can turn it back to
            ' False and stop, leaving the lenders added before that row in the collection.
            getAllLenderInfoByVal = True
            For Each oRow In dtLender.Rows
                oLenderInfo = New Lender
                If unPackMe(oLenderInfo, oRow, lErrNo, sErrDescr) = False Then
                    getAllLenderInfoByVal = False
                    Exit For
                End If
                colLenderInfo.Add(oLenderInfo)
            Next oRow
        End If

        ' This is reached after both a successful and a failed data call, but skipped when
        ' setContext fails or an error jumps to the handler.
        Call goTranConnect.setComplete(False)
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllLenderInfoByVal", msOBJECTNAME)
        getAllLenderInfoByVal = False

    End Function
    ''' <summary>
    ''' Returns only the DataTable for iPropertyId; no Lender objects are built from its rows.
    ''' </summary>
    Public Function getLenderByPropId(ByVal iPropertyId As Integer, ByRef dtLender As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim sRows(,) As String

        getLenderByPropId = False

        'gather all resources
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.getLenderByPropId(iPropertyId, sRows, dtLender, lErrNo, sErrDescr) = True Then
            getLenderByPropId = True
        End If
        Exit Function

ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getAllLenderByPropId", msOBJECTNAME)
        getLenderByPropId = False

    End Function
    ''' <summary>
    ''' dtRow is a row of getLenderInfoByLenderID or getAllLenderInfo, read by its column names. A
    ''' null text column reads as ""; a null number or time stamp raises an error to the handler.
    ''' </summary>
    Public Function unPackMe(ByRef oLenderInfo As Lender, ByRef dtRow As DataRow, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        With oLenderInfo
            ' Columns are read by name; CInt on MLENDERID, MSTATE and MCOUNTRY and CDate on the
            ' time stamp raise an error on values they cannot convert.
            .lenderid = CInt(dtRow("MLENDERID"))
            .lendername = dtRow("MNAME").ToString
            .LBankID = dtRow("MBANKCODE").ToString
            .LBANKNAME = dtRow("MBANKNAME").ToString
            .lcode = dtRow("MLENDERCODE").ToString
            .laddress1 = dtRow("MADDRESS1").ToString
            .laddress2 = dtRow("MADDRESS2").ToString
            .lCity = dtRow("MCITY").ToString
            .LState = CInt(dtRow("MSTATE"))
            .Lcountry = CInt(dtRow("MCOUNTRY"))
            ' The zip is a number column, so "01234" reads back as "1234".
            .Lzipcode = CStr(CInt(dtRow("MZIPCODE")))
            .LPhone = dtRow("MPHONE").ToString
            .LFax = dtRow("MFAX").ToString
            ' UserId, EffStatus and ChangeTimeStamp are not accessors of this class; they come
            ' from Base.
            .UserId = dtRow("MUSERID").ToString
            .EffStatus = dtRow("MEFFSTATUS").ToString
            .ChangeTimeStamp = CDate(dtRow("MCHANGETIMESTAMP"))

            ' The flags are set after all fields because each setter above sets HasChanged
            ' whenever a row value differs from the default, e.g. a name "North" over the default
            ' "". Clearing them last makes a freshly loaded lender look unchanged.
            .IsNew = False
            .IsDeleted = False
            .HasChanged = False
        End With
        unPackMe = True

        Exit Function

' The function value is never assigned on this path, so it returns False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "unpackme", msOBJECTNAME)

    End Function

End Class
