' Loads system type and system type category records for an effective tax year through
' goTranConnect.tran, calling goTranConnect.setContext first and stopping with False if it fails.
' SysType1 and SysTypeCategory1 inherit Base and keep their values in mColProperties under keys
' registered in their constructors, and they fill themselves from the first row of a DataTable
' through Base's Unpack. SysTypeCategory keeps private fields instead and turns a calendar tax
' year into an effective tax year through goCalendar. It unpacks a two-dimensional string array
' either into itself or into a collection of new instances keyed by id. Runtime errors jump to a
' handler that calls validateError, so the function returns False.
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS

''' <summary>
''' Each property reads and writes mColProperties under the key given first to InitializeProperty in
''' the constructor. HasChanged is raised only by TypeCode, Description, EffectiveStatus,
''' systypevalue1 and systypevalue2, and each raises it only when the new value differs from the
''' stored one.
''' </summary>
Public Class SysType1 : Inherits Base

    ''' <summary>
    ''' Both collections are created empty for each instance; the colSysType1 and colFlag setters
    ''' replace the whole collection rather than its items.
    ''' </summary>
    Dim mcolSysType1 As New Collection
    Dim mcolFlag As New Collection

    Public Sub New()
        Me.msOBJECTNAME = "SysType1"
        Me.msEffectiveDating = "TaxYear"

        ' The first argument of each call is the key that the properties below pass to
        ' mColProperties.Item, so renaming a key means renaming it in both places.
        Call Me.InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call Me.InitializeProperty("endTaxYear", 0, "mendTaxYear")

        Call Me.InitializeProperty("id", 0, "msysTypeId")
        Call Me.InitializeProperty("TypeCode", "", "mtypeCode")
        Call Me.InitializeProperty("Description", "", "mdescr")
        Call Me.InitializeProperty("Required", 0, "mrequired")
        Call Me.InitializeProperty("DisplayOrder", 0, "mdisplayOrder")
        Call Me.InitializeProperty("systypevalue1", "", "msystypevalue1")
        Call Me.InitializeProperty("systypevalue2", "", "msystypevalue2")
        Call Me.InitializeProperty("SysTypeCategoryId", 0, "msysTypeCategoryId")

    End Sub
    Property colSysType1() As Collection
        Get
            colSysType1 = mcolSysType1
        End Get
        Set(ByVal Value As Collection)
            mcolSysType1 = Value
        End Set
    End Property
    Property colFlag() As Collection
        Get
            colFlag = mcolFlag
        End Get
        Set(ByVal Value As Collection)
            mcolFlag = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike TypeCode, assigning SysTypeId never raises HasChanged; the same holds for
    ''' displayOrder, required and sysTypeCategoryId, which write without comparing.
    ''' </summary>
    Public Property SysTypeId() As Integer
        Get
            SysTypeId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property
    Public Property typeCode() As String
        Get
            typeCode = mColProperties.Item("TypeCode")
        End Get
        Set(ByVal Value As String)
            ' Comparing before writing leaves HasChanged alone when a property is given its
            ' current value again, for example setting TypeCode to the code it already holds.
            If mColProperties.Item("TypeCode") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("TypeCode") = Value
            End If
        End Set
    End Property
    Public Property description() As String
        Get
            description = mColProperties.Item("Description")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("Description") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("Description") = Value
            End If
        End Set
    End Property
    Public Property displayOrder() As Integer
        Get
            displayOrder = mColProperties.Item("DisplayOrder")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("DisplayOrder") = Value
        End Set
    End Property
    Public Property required() As Integer
        Get
            required = mColProperties.Item("Required")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Required") = Value
        End Set
    End Property
    Public Property EffectiveStatus() As Char
        Get
            EffectiveStatus = mColProperties.Item("EffectiveStatus")
        End Get
        Set(ByVal Value As Char)
            If mColProperties.Item("EffectiveStatus") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("EffectiveStatus") = Value
            End If
        End Set
    End Property
    Public Property sysTypeCategoryId() As Integer
        Get
            sysTypeCategoryId = mColProperties.Item("SysTypeCategoryId")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("SysTypeCategoryId") = Value
        End Set
    End Property
    Public Property systypevalue1() As String
        Get
            systypevalue1 = mColProperties.Item("systypevalue1")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("systypevalue1") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("systypevalue1") = Value
            End If
        End Set
    End Property
    Public Property systypevalue2() As String
        Get
            systypevalue2 = mColProperties.Item("systypevalue2")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("systypevalue2") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("systypevalue2") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes lEffTaxYear straight to getAllSysType without the goCalendar conversion that
    ''' SysTypeCategory uses, so the caller supplies the effective year. The query fills saData and
    ''' dtTable by reference, and only row 0 is unpacked into this object.
    ''' </summary>
    Public Function getInfo(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "getInfo"

        Dim saData(,) As String
        Dim row As DataRow
        getInfo = False


        ' A False result from setContext ends the method with False before any query runs.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If


        If goTranConnect.tran.getAllSysType(lEffTaxYear, saData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' Guards Rows(0), which would raise on an empty table; with no rows the object keeps its
        ' current values and True is still returned.
        If dtTable.Rows.Count > 0 Then
            row = dtTable.Rows(0)
            Call Me.Unpack(Me, saData, row, 0, lErrNo, sErrDescr)
        End If

        getInfo = True
        ' Exit Function keeps the success path out of ErrorHandler, which would otherwise run
        ' validateError after True was set.
        Exit Function

ErrorHandler:
        ' validateError receives the procedure and object names; getInfo keeps the False assigned
        ' at the start.
        Call basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, Me.msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Copies the arguments into the properties through their setters, so only TypeCode and
    ''' Description can raise HasChanged, and only when they differ. No query is made here, lErrNo
    ''' and sErrDescr are left untouched, and True comes back whenever the setters do not raise.
    ''' </summary>
    Public Function storeInfo(ByVal sSysTypeCode As String, ByVal sDescription As String, ByVal sDisplayOrder As Integer, ByVal srequired As Integer, ByVal ssysTypeCategoryId As Integer _
            , Optional ByRef lErrNo As Integer = 0 _
            , Optional ByRef sErrDescr As String = "") As Boolean

        typeCode = sSysTypeCode
        description = sDescription
        displayOrder = sDisplayOrder
        required = srequired
        sysTypeCategoryId = ssysTypeCategoryId
        storeInfo = True

    End Function

End Class

''' <summary>
''' Holds one category in private fields plus the isNew, isDeleted, hasChanged and IsLoaded flags. A
''' new instance starts with isNew True, and unPack turns it into a loaded, unchanged record.
''' </summary>
Public Class SysTypeCategory

    Private msysTypeCategoryId As Integer
    Private mbegEffDate As Date
    Private mendEffDate As Date

    Private msysTypeCategory As String
    Private mdescr As String
    Private mrequired As Integer
    Private muserId As String

    Private meffStatus As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' Filled by getAllInfo with SysTypeCategory instances keyed by their id.
    ''' </summary>
    Private mcolSysTypeCategory As New Collection
    Private mbHasChanged As Boolean
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    Private mbIsLoaded As Boolean
    Public theSysType As Collection
    Public mcolSQLWhereUsed As Collection
    ''' <summary>
    ''' Snapshot of the flags, changeTimeStamp and begEffDate that resetSavedValues copies back.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date

    Private Const msOBJECTNAME As String = "SysTypeCategory"
    Private moErrorHandler As ErrorHandler
    Private mbegTaxYear As Integer
    Private mendTaxYear As Integer
    Public Property endTaxYear() As Integer
        Get
            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)
            mendTaxYear = Value
        End Set
    End Property
    Public Property begTaxYear() As Integer
        Get
            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)
            mbegTaxYear = Value
        End Set
    End Property

    Public Property colSQLWhereUsed() As Collection
        Get
            colSQLWhereUsed = mcolSQLWhereUsed
        End Get
        Set(ByVal Value As Collection)
            mcolSQLWhereUsed = Value
        End Set
    End Property
    Public Property IsLoaded() As Boolean
        Get
            IsLoaded = mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbIsLoaded = Value
        End Set
    End Property
    Public Property isDeleted() As Boolean
        Get
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property
    Public Property isNew() As Boolean
        Get
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting True also clears isDeleted, so marking a record changed removes any deleted mark;
    ''' setting False leaves isDeleted as it is.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.isDeleted = False
            End If
            mbHasChanged = Value
        End Set
    End Property
    Property colSysTypeCategory() As Collection
        Get
            colSysTypeCategory = mcolSysTypeCategory
        End Get
        Set(ByVal Value As Collection)
            mcolSysTypeCategory = Value
        End Set
    End Property
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value
        End Set
    End Property
    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            meffStatus = Value
        End Set
    End Property
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property
    Public Property required() As Integer
        Get
            required = mrequired

        End Get
        Set(ByVal Value As Integer)
            ' The change flag is raised only when the value differs, and this setter never lowers
            ' it; lowering it takes an explicit hasChanged assignment, as in unPack or
            ' resetSavedValues.
            If Value <> mrequired Then
                Me.hasChanged = True
            End If
            mrequired = Value
        End Set
    End Property
    Public Property descr() As String
        Get
            descr = mdescr
        End Get
        Set(ByVal Value As String)
            ' The value is cut to 30 characters before the comparison, so a 35-character value is
            ' stored as its first 30, and assigning the same 35 characters again compares equal
            ' and leaves hasChanged alone.
            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If
            If Value <> mdescr Then
                Me.hasChanged = True
            End If
            mdescr = Value
        End Set
    End Property
    Public Property sysTypeCategory() As String
        Get
            sysTypeCategory = msysTypeCategory
        End Get
        Set(ByVal Value As String)
            ' Same rule with a 20-character limit: a 25-character value keeps characters 1 to 20.
            If Len(Value) > 20 Then
                Value = Mid(Value, 1, 20)
            End If
            If Value <> msysTypeCategory Then
                Me.hasChanged = True
            End If
            msysTypeCategory = Value
        End Set
    End Property
    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property
    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property
    Public Property sysTypeCategoryId() As Integer
        Get
            sysTypeCategoryId = msysTypeCategoryId
        End Get
        Set(ByVal Value As Integer)
            msysTypeCategoryId = Value

        End Set
    End Property

    ''' <summary>
    ''' isNew starts True until unPack or an assignment clears it; the other Boolean flags start
    ''' False by default.
    ''' </summary>
    Public Sub New()
        Me.isNew = True
    End Sub

    ''' <summary>
    ''' Converts iTaxYear to an effective tax year, fetches every category for it and rebuilds
    ''' colSysTypeCategory with one new instance per data row. A row that unPack rejects is skipped
    ''' and the loop goes on, so True can come back with fewer entries than rows.
    ''' </summary>
    Public Function getAllInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "getAllInfo"
        Dim lEffTaxYear As Integer
        Dim i As Integer
        Dim oSysTypeCategory As SysTypeCategory

        Dim saData(,) As String

        getAllInfo = False

        ' effTaxYearByTaxYear fills lEffTaxYear by reference, and the query below uses that year,
        ' not iTaxYear.
        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If


        If goTranConnect.tran.getAllSysTypeCategories(lEffTaxYear, saData, lErrNo, sErrDescr) Then

            ' Clearing only after a successful fetch keeps the previous contents when
            ' getAllSysTypeCategories returns False.
            Me.colSysTypeCategory.Clear()

            ' saData is indexed field first and row second, so dimension 2 runs over the rows; for
            ' three rows with a lower bound of 0 the loop visits i = 0, 1 and 2.
            For i = LBound(saData, 2) To UBound(saData, 2)

                ' A fresh instance per row is needed because the collection holds the object
                ' reference; reusing one object would leave every entry showing the last row.
                oSysTypeCategory = New SysTypeCategory
                ' unPack runs as a method of this object but fills oSysTypeCategory, not Me.
                If Me.unPack(oSysTypeCategory, saData, i, lErrNo, sErrDescr) = True Then

                    ' The key is the category id. The collection is cleared first, so only a
                    ' repeated id within this data makes Add raise and the method returns False
                    ' through the handler.
                    Me.colSysTypeCategory.Add(oSysTypeCategory, oSysTypeCategory.sysTypeCategoryId)
                End If

            Next
        Else
            Exit Function
        End If


        ' The getAllInfo method was a success
        getAllInfo = True

        Exit Function

ErrorHandler:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Reloads this object from the record matching its own msysTypeCategoryId for the effective
    ''' year of iTaxYear, so sysTypeCategoryId must be set before the call. Only row 0 of saData is
    ''' read, and True comes back only when unPack succeeds.
    ''' </summary>
    Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "getInfo"

        Dim lEffTaxYear As Integer
        Dim saData(,) As String
        getInfo = False

        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getSysTypeCategory(Me.msysTypeCategoryId, lEffTaxYear, saData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If Me.unPack(Me, saData, 0, lErrNo, sErrDescr) Then
            getInfo = True
        End If

        Exit Function

ErrorHandler:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Delegates to a SQLWhereUsed that carries this category's id and, on success, takes that
    ''' object's colSQLWhereUsed as its own; on failure mcolSQLWhereUsed keeps its previous value.
    ''' </summary>
    Public Function getAllSQLWhereUsed _
            (ByVal iTaxYear As Integer, _
            Optional ByRef lErrNo As Integer = 0, _
            Optional ByRef sErrDescr As String = "") _
            As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "getAllSQLWhereUsed"

        Dim oSQLWhereUsed As SQLWhereUsed

        getAllSQLWhereUsed = False

        oSQLWhereUsed = New SQLWhereUsed
        ' The id is assigned before getAllInfo so that call sees it.
        oSQLWhereUsed.sysTypeCategoryId = Me.sysTypeCategoryId

        If oSQLWhereUsed.getAllInfo(iTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Me.mcolSQLWhereUsed = oSQLWhereUsed.colSQLWhereUsed

        getAllSQLWhereUsed = True
        Exit Function

ErrorHandler:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Restores isNew, hasChanged, isDeleted, changeTimeStamp and begEffDate from the saved fields;
    ''' the category's text, required value, id and tax years are not restored.
    ''' </summary>
    Public Function resetSavedValues _
            (Optional ByRef lErrNo As Integer = 0, _
             Optional ByRef sErrDescr As String = "") _
             As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "resetSavedValues"

        resetSavedValues = False

        Me.isNew = Me.mbSaveIsNew
        ' hasChanged goes before isDeleted, because its setter clears isDeleted when True.
        Me.hasChanged = Me.mbSaveHasChanged
        Me.isDeleted = Me.mbSaveIsDeleted
        Me.changeTimeStamp = Me.mdtSaveChangeTimeStamp
        Me.begEffDate = Me.mdtSaveBegEffDate

        resetSavedValues = True

        Exit Function

ErrorHandler:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Copies row iIndex of sData into oSysTypeCategory by field position: 0 id, 1 and 2 begin and
    ''' end tax year, 3 and 4 begin and end dates, 5 category code, 6 description, 7 required, 9
    ''' effective status, 10 change timestamp; field 8 is not read. The strings convert implicitly
    ''' to Date and Integer, so a value that does not parse raises and ends in the handler with
    ''' False.
    ''' </summary>
    Private Function unPack(ByRef oSysTypeCategory As SysTypeCategory, ByRef sData(,) As String, ByRef iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "unpack"


        unPack = False

        With oSysTypeCategory

            .begEffDate = sData(3, iIndex)

            .begTaxYear = sData(1, iIndex)
            .changeTimeStamp = sData(10, iIndex)

            ' Going through the descr, sysTypeCategory and required setters applies their
            ' truncation and can raise hasChanged, which the flag reset at the end undoes.
            .descr = sData(6, iIndex)

            .effStatus = sData(9, iIndex)
            .endEffDate = sData(4, iIndex)
            .endTaxYear = sData(2, iIndex)
            ' CShort raises on values outside -32768 to 32767, for example a required value of
            ' 40000, which also ends in the handler.
            .required = CShort(sData(7, iIndex))

            .sysTypeCategory = sData(5, iIndex)
            .sysTypeCategoryId = CInt(sData(0, iIndex))

            ' The flags are set last so the record reads as loaded, existing and unchanged;
            ' setting hasChanged to False earlier would leave it True whenever a loaded value
            ' differed from the old one.
            .IsLoaded = True
            .isNew = False
            .isDeleted = False
            .hasChanged = False

        End With

        unPack = True
        Exit Function

ErrorHandler:

        Call validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, msOBJECTNAME)

    End Function

End Class

''' <summary>
''' Holds a category plus two sets of Col fields (label, category, format, note) in mColProperties.
''' Every setter except Required raises HasChanged, and only when the new value differs.
''' </summary>
Public Class SysTypeCategory1 : Inherits Base

    Dim mcolSysTypeCategory1 As Collection


    Public Sub New()
        Me.msOBJECTNAME = "SysTypeCategory1"
        Me.msEffectiveDating = "TaxYear"

        Call Me.InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call Me.InitializeProperty("endTaxYear", 0, "mendTaxYear")

        Call Me.InitializeProperty("id", 0, "mSysTypeCategoryId")
        Call Me.InitializeProperty("SysTypeCategory", "", "mSysTypeCategory")
        Call Me.InitializeProperty("Description", "", "mdescr")
        Call Me.InitializeProperty("Required", 0, "mrequired")
        Call Me.InitializeProperty("Userid", "", "muserId")
        Call Me.InitializeProperty("Col1Label", "", "mcol1Label")
        Call Me.InitializeProperty("Col1Category", 0, "mcolCategory")
        Call Me.InitializeProperty("Col1Format", "", "mcol1Format")
        Call Me.InitializeProperty("Col1Note", "", "mcol1Note")
        Call Me.InitializeProperty("Col2Label", "", "mcol2Label")
        Call Me.InitializeProperty("Col2Category", 0, "mcol2Category")
        Call Me.InitializeProperty("Col2Format", "", "mcol2Format")
        Call Me.InitializeProperty("Col2Note", "", "mcol2Note")
    End Sub

    Public Property SysTypeCategoryId() As Integer
        Get
            SysTypeCategoryId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' Even the id setter compares first, so assigning a different id marks the object
            ' changed, unlike SysType1.SysTypeId.
            If (mColProperties.Item("id") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("id") = Value
            End If

        End Set
    End Property
    Public Property SysTypeCategory() As String
        Get
            SysTypeCategory = mColProperties.Item("SysTypeCategory")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("SysTypeCategory") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("SysTypeCategory") = Value
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Description = mColProperties.Item("Description")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Description") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Description") = Value
            End If
        End Set
    End Property
    Public Property Required() As Integer
        Get
            Required = mColProperties.Item("Required")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Required") = Value
        End Set
    End Property
    Public Property Col1Label() As String
        Get
            Col1Label = mColProperties.Item("Col1Label")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col1Label") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col1Label") = Value
            End If
        End Set
    End Property
    Public Property Col1Category() As Integer
        Get
            Col1Category = mColProperties.Item("Col1Category")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("Col1Category") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col1Category") = Value
            End If
        End Set
    End Property
    Public Property Col1Format() As String
        Get
            Col1Format = mColProperties.Item("Col1Format")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col1Format") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col1Format") = Value
            End If
        End Set
    End Property
    Public Property Col1Note() As String
        Get
            Col1Note = mColProperties.Item("Col1Note")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col1Note") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col1Note") = Value
            End If
        End Set
    End Property
    Public Property Col2Label() As String
        Get
            Col2Label = mColProperties.Item("Col2Label")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col2Label") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col2Label") = Value
            End If
        End Set
    End Property
    Public Property Col2Category() As Integer
        Get
            Col2Category = mColProperties.Item("Col2Category")
        End Get
        Set(ByVal Value As Integer)
            If (mColProperties.Item("Col2Category") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col2Category") = Value
            End If
        End Set
    End Property
    Public Property Col2Format() As String
        Get
            Col2Format = mColProperties.Item("Col2Format")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col2Format") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col2Format") = Value
            End If
        End Set
    End Property
    Public Property Col2Note() As String
        Get
            Col2Note = mColProperties.Item("Col2Note")
        End Get
        Set(ByVal Value As String)
            If (mColProperties.Item("Col2Note") <> Value) Then
                Me.HasChanged = True
                mColProperties.Item("Col2Note") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same flow as SysType1.getInfo but calls the getAllSysTypeCategories form that
    ''' also fills a DataTable. lEffTaxYear goes straight to the query, and only the first row is
    ''' unpacked into this object.
    ''' </summary>
    Public Function getInfo(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Const ksProcedureName As String = "getInfo"

        Dim saData(,) As String
        Dim row As DataRow
        getInfo = False


        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If


        If goTranConnect.tran.getAllSysTypeCategories(lEffTaxYear, saData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' With an empty table the object keeps its initialized or previous values, and True is
        ' still returned.
        If dtTable.Rows.Count > 0 Then
            row = dtTable.Rows(0)
            Call Me.Unpack(Me, saData, row, 0, lErrNo, sErrDescr)
        End If

        getInfo = True
        Exit Function

ErrorHandler:
        Call basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, ksProcedureName, Me.msOBJECTNAME)

    End Function
End Class
