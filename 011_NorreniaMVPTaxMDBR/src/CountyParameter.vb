Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
''' <summary>
''' Property-tax settings for a county, one version per range of tax years. Every value lives as an
''' MAttribute in mcolAttributes under a string key. Properties and the default item read and write
''' through those keys, so a key must match the one registered in initAttributes. For example, the
''' field mvmOwnerPercTol is reached as "mmOwnerPercTol".
''' </summary>
Public Class CountyParameter
    ''' <summary>
    ''' Each field below holds one value of the record as an MAttribute. initAttributes creates
    ''' every one and registers it in mcolAttributes under a string key. From then on the
    ''' properties, the default item and the load and save methods reach the value through that
    ''' collection by key, not through these fields.
    ''' </summary>
    Private mlcountyParameterId As MAttribute
    Private mlBegTaxYear As MAttribute
    Private mlEndTaxYear As MAttribute
    Private mdtBegEffDate As MAttribute
    Private mdtEndEffDAte As MAttribute
    Private msUserId As MAttribute
    Private msEffStatus As MAttribute
    Private mdtChangeTimeStamp As MAttribute
    Private mscountyName As MAttribute
    Private micountyNumber As MAttribute
    Private mlstartingBillNumber As MAttribute
    Private mistartEachTaxSet As MAttribute
    Private msmapNumberMask As MAttribute
    Private msAANumberMask As MAttribute
    Private msCENumberMask As MAttribute
    Private mibreakoutType As MAttribute
    Private msrealPropertyNoMask As MAttribute
    Private mspersPropertyNoMask As MAttribute
    Private mlpptrcQualifyingAv As MAttribute
    Private msstate As MAttribute
    Private mlstateDiUnitId As MAttribute
    Private mitxfrMultipleDeededOwners As MAttribute
    Private mvrefundInterest As MAttribute
    Private miAppIntType As MAttribute
    Private mvmOwnerPercTol As MAttribute
    Private mimOwnerZeroPerc As MAttribute
    ''' <summary>
    ''' The homestead income and senior age settings have no named property. They are reached only
    ''' through the default item, by the keys "mhomesteadMaxIncome" and "mhomesteadSeniorAge", and
    ''' fillInfo, storeInfo and unPack are the methods that read or write them.
    ''' </summary>
    Private mhomesteadMaxIncome As MAttribute
    Private mhomesteadSeniorAge As MAttribute
    Private mimOwnerSameName As MAttribute
    ''' <summary>
    ''' The four flag attributes from here down track the save state of the record. They are
    ''' registered in mcolAttributes with False as the last argument, where every data attribute
    ''' gets True, but they still travel with the collection into tran.insert.
    ''' </summary>
    Private mbhasChanged As MAttribute
    Private mbisNew As MAttribute
    Private mbisDeleted As MAttribute
    Private mbIsLoaded As MAttribute
    ''' <summary>
    ''' Registered as "mcalcStyle". fillInfo returns it as iCalcType and unPack loads it from column
    ''' 23, but storeInfo has no parameter for it, so in memory it changes only through a load or a
    ''' direct item write.
    ''' </summary>
    Private micalcStyle As MAttribute
    ''' <summary>
    ''' Holds every registered MAttribute, keyed by the strings given in initAttributes. getItem and
    ''' letItem take this collection and a key, so the key string is what a property, the default
    ''' item or an Me("...") call must use, not the field name.
    ''' </summary>
    Private mcolAttributes As Collection
    ''' <summary>
    ''' Office holders of this record, keyed by CStr(officeHolderId). createNewOfficeHolder adds
    ''' with that key, and fillOfficeHolder, storeOfficeHolder and removeOfficeHolder look up with
    ''' the same form, so a key built any other way does not match. unPack replaces the whole
    ''' collection when a load succeeds.
    ''' </summary>
    Private mcolOfficeHolder As New Collection
    ''' <summary>
    ''' Snapshot taken at the start of persist. It is used by checkForDirtyRead for the original
    ''' timestamp and by resetSavedValues to undo persist's in-memory changes.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveHasChanged As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mdtSaveChangeTimeStamp As Date
    Private mdtSaveBegEffDate As Date
    Private mlSaveBegTaxYear As Integer


    ''' <summary>
    ''' Set only by persist, from its oTranConnect argument. retire, update, create and
    ''' checkForDirtyRead write and re-read through it. The read-only lookups, such as getInfo and
    ''' the getFill methods, use the shared goTranConnect instead.
    ''' </summary>
    Private moTranConnect As TranConnect
    ''' <summary>
    ''' Passed to validateError by every error handler in this class, together with the method name
    ''' and msOBJECTNAME.
    ''' </summary>
    Private moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Each object has one Concurrent instance. lockMe takes the lock through it, and releaseLock
    ''' and cancelLock act through the same instance, so they must be called on the object that took
    ''' the lock.
    ''' </summary>
    Private mmyConcurrent As New Concurrent

    ''' <summary>
    ''' Serves as the object name for tran.insert, as the object part of the lock identity in
    ''' lockMe, and as the source name in every validateError call.
    ''' </summary>
    Private Const msOBJECTNAME As String = "CountyParameter"
    ''' <summary>
    ''' The settings from here down are also reached only by key through mcolAttributes. The
    ''' valuation factor, the two credit factors, the sales credit flag, the sales tax factor and
    ''' the CAMA interface value are loaded by unPack. They are not among the values fillInfo
    ''' returns or storeInfo sets.
    ''' </summary>
    Private mcauvCalculationMethod As MAttribute
    Private mcauvRecoupmentYears As MAttribute
    Private mperValuationFactor As MAttribute
    Private mcreditFactor01 As MAttribute
    Private mcreditFactor02 As MAttribute
    Private mcalcSalesCredit As MAttribute
    Private msalesTaxFactor As MAttribute
    Private mcauvCamaInterface As MAttribute
    Private mBORIntType As MAttribute
    ''' <summary>
    ''' All versions of the record share this id, because create reuses the id of a later version
    ''' when one exists. Together with begTaxYear it names one version, which lockMe and the
    ''' end-date updates in retire and update rely on.
    ''' </summary>
    Public Property countyParameterId() As Integer
        Get
            countyParameterId = getItem(mcolAttributes, "mcountyParameterId")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mcountyParameterId", Value)
        End Set
    End Property
    ''' <summary>
    ''' First tax year of this version. update and retire pass the old value to
    ''' updtCountyParameterEndDate and only then replace it with the effective tax year of the new
    ''' version. create sets it from obtainBegTaxYearCreate.
    ''' </summary>
    Public Property begTaxYear() As Integer
        Get
            begTaxYear = getItem(mcolAttributes, "mbegTaxYear")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mbegTaxYear", Value)
        End Set
    End Property

    ''' <summary>
    ''' Last tax year of this version. create sets it to one less than the begin year of a later
    ''' stored version, or to a fixed open-ended value when no later version exists. unPack loads it
    ''' from column 2.
    ''' </summary>
    Public Property endTaxYear() As Integer
        Get
            endTaxYear = getItem(mcolAttributes, "mendTaxYear")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mendTaxYear", Value)
        End Set
    End Property

    ''' <summary>
    ''' persist overwrites this with its dtEffDate before any write. retire and update then derive
    ''' the end date of the previous version from it, one second earlier.
    ''' </summary>
    Public Property begEffDate() As Date
        Get
            begEffDate = getItem(mcolAttributes, "mbegEffDate")
        End Get
        Set(ByVal Value As Date)
            letItem(mcolAttributes, "mbegEffDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' create sets this to the open end date before its insert. retire and update send their
    ''' computed end date to the database for the old version but leave this attribute unchanged in
    ''' memory.
    ''' </summary>
    Public Property endEffDate() As Date
        Get
            endEffDate = getItem(mcolAttributes, "mendEffDate")
        End Get
        Set(ByVal Value As Date)
            letItem(mcolAttributes, "mendEffDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' The setter calls ToString on Value, so assigning Nothing raises a NullReferenceException
    ''' instead of storing an empty string; the other string properties behave the same way. persist
    ''' sets this to its sUserId argument before each write.
    ''' </summary>
    Public Property userId() As String
        Get
            userId = getItem(mcolAttributes, "muserId").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "muserId", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' create and update write "A" and retire writes "I", each just before its insert. unPack loads
    ''' this from column 6.
    ''' </summary>
    Public Property effStatus() As String
        Get
            effStatus = getItem(mcolAttributes, "meffStatus").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "meffStatus", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Serves as the concurrency check value. checkForDirtyRead compares the stored timestamp with
    ''' the copy persist takes before it overwrites this attribute with dtEffDate.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = getItem(mcolAttributes, "mchangeTimeStamp")
        End Get
        Set(ByVal Value As Date)
            letItem(mcolAttributes, "mchangeTimeStamp", Value)
        End Set
    End Property

    ''' <summary>
    ''' getTaxBillData and fillInfo read the name from memory. getFillCountyName and
    ''' getFillCountyNameState read it from the database and leave this attribute untouched.
    ''' </summary>
    Public Property countyName() As String
        Get
            countyName = getItem(mcolAttributes, "mcountyName").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mcountyName", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Loaded from column 9. getTaxBillData returns it together with the name and breakout type.
    ''' </summary>
    Public Property countyNumber() As Integer
        Get
            countyNumber = getItem(mcolAttributes, "mcountyNumber")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mcountyNumber", Value)
        End Set
    End Property

    ''' <summary>
    ''' Loaded from column 10. getTaxCalcParameters returns this value after reloading the record
    ''' through getInfo, so it always reflects the stored row for that tax year.
    ''' </summary>
    Public Property startingBillNumber() As Integer
        Get
            startingBillNumber = getItem(mcolAttributes, "mstartingBillNumber")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mstartingBillNumber", Value)
        End Set
    End Property

    Public Property startEachTaxSet() As Integer
        Get
            startEachTaxSet = getItem(mcolAttributes, "mstartEachTaxSet")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mstartEachTaxSet", Value)
        End Set
    End Property

    ''' <summary>
    ''' The five mask properties, map, AA, CE, real property and personal property, hold strings
    ''' that unPack loads from columns 14, 16, 17, 12 and 13. getFillMapNumberMasks and
    ''' getFillPropertyNumberMasks read the map and property masks from the database instead.
    ''' </summary>
    Public Property mapNumberMask() As String
        Get
            mapNumberMask = getItem(mcolAttributes, "mmapNumberMask").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mmapNumberMask", Value.ToString)
        End Set
    End Property

    Public Property AANumberMask() As String
        Get
            AANumberMask = getItem(mcolAttributes, "mAANumberMask").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mAANumberMask", Value.ToString)
        End Set
    End Property

    Public Property CENumberMask() As String
        Get
            CENumberMask = getItem(mcolAttributes, "mCENumberMask").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mCENumberMask", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Loaded from column 15 and returned by getTaxBillData and fillInfo.
    ''' </summary>
    Public Property breakoutType() As Integer
        Get
            breakoutType = getItem(mcolAttributes, "mbreakoutType")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mbreakoutType", Value)
        End Set
    End Property

    Public Property realPropertyNoMask() As String
        Get
            realPropertyNoMask = getItem(mcolAttributes, "mrealPropertyNoMask").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mrealPropertyNoMask", Value.ToString)
        End Set
    End Property

    Public Property persPropertyNoMask() As String
        Get
            persPropertyNoMask = getItem(mcolAttributes, "mpersPropertyNoMask").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mpersPropertyNoMask", Value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Loaded from column 18. getTaxCalcParameters returns it alongside the starting bill number
    ''' and the start-each-tax-set value.
    ''' </summary>
    Public Property pptrcQualifyingAv() As Integer
        Get
            pptrcQualifyingAv = getItem(mcolAttributes, "mpptrcQualifyingAv")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mpptrcQualifyingAv", Value)
        End Set
    End Property

    ''' <summary>
    ''' Uses Return rather than assigning to the property name as the earlier getters do; both give
    ''' the same result.
    ''' </summary>
    Public Property state() As String
        Get
            Return getItem(mcolAttributes, "mstate").ToString
        End Get
        Set(ByVal Value As String)
            letItem(mcolAttributes, "mstate", Value.ToString)
        End Set
    End Property

    Public Property stateDiUnitId() As Integer
        Get
            Return getItem(mcolAttributes, "mstateDiUnitId")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mstateDiUnitId", Value)
        End Set
    End Property
    ''' <summary>
    ''' This is the in-memory value from column 21. getTxfrMultipleDeededOwners reads the flag from
    ''' the database separately and does not look at this attribute.
    ''' </summary>
    Public Property txfrMultipleDeededOwners() As Integer
        Get
            Return getItem(mcolAttributes, "mtxfrMultipleDeededOwners")
        End Get
        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mtxfrMultipleDeededOwners", Value)
        End Set
    End Property

    ''' <summary>
    ''' Registered as "mappIntType" and loaded from column 22. getFillCAUVInfo and
    ''' getFillAppInterfaceType read an interface type from the database rather than from this
    ''' attribute.
    ''' </summary>
    Public Property appIntType() As Integer
        Get
            Return getItem(mcolAttributes, "mappIntType")
        End Get

        Set(ByVal Value As Integer)
            letItem(mcolAttributes, "mappIntType", Value)
        End Set

    End Property

    ''' <summary>
    ''' persist reads this flag through the key "mhasChanged", not through the property. unPack
    ''' clears it, and so does a persist that succeeds.
    ''' </summary>
    Public Property HasChanged() As Boolean
        Get
            HasChanged = getItem(mcolAttributes, "mhasChanged")
        End Get
        Set(ByVal Value As Boolean)
            ' Setting HasChanged to True also clears misDeleted, so marking a record changed after
            ' marking it deleted cancels the deletion.
            letItem(mcolAttributes, "mhasChanged", Value)
            ' Reads the value back through the default item rather than using Value, so the check
            ' sees whatever letItem stored under "mhasChanged".
            If Me.Item("mhasChanged") = True Then
                Me("misDeleted") = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets this to True, and unPack and a persist that succeeds clear it. While it
    ''' is True, persist creates a record unless misDeleted is also True, in which case nothing is
    ''' written.
    ''' </summary>
    Public Property isNew() As Boolean
        Get
            isNew = getItem(mcolAttributes, "misNew")
        End Get
        Set(ByVal Value As Boolean)
            letItem(mcolAttributes, "misNew", Value)
        End Set
    End Property

    ''' <summary>
    ''' persist tests this flag first, so a stored record marked deleted is retired even when
    ''' mhasChanged is True. removeOfficeHolder works on the office holder's own isDeleted, not on
    ''' this flag.
    ''' </summary>
    Public Property IsDeleted() As Boolean
        Get
            IsDeleted = getItem(mcolAttributes, "misDeleted")
        End Get
        Set(ByVal Value As Boolean)
            letItem(mcolAttributes, "misDeleted", Value)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the collection itself, not a copy, so adding to or removing from the
    ''' result changes this record's office holders directly. The setter swaps the reference, which
    ''' is what unPack does after a load.
    ''' </summary>
    Public Property colOfficeHolder() As Collection
        Get
            colOfficeHolder = mcolOfficeHolder
        End Get
        Set(ByVal Value As Collection)
            mcolOfficeHolder = Value
        End Set
    End Property
    ''' <summary>
    ''' The default property, used throughout the class as Me("key"). It accepts any key registered
    ''' in initAttributes, including the four state flags, and it is the only way to reach settings
    ''' that have no named property.
    ''' </summary>
    Public Default Property item(ByVal sAttributeKey As String) As Object
        Get
            item = getItem(mcolAttributes, sAttributeKey)
        End Get
        Set(ByVal Value As Object)
            letItem(mcolAttributes, sAttributeKey, Value)
        End Set
    End Property
    ''' <summary>
    ''' A new object counts as new, so its first persist creates a record unless it is also marked
    ''' deleted.
    ''' </summary>
    Public Sub New()
        ' initAttributes must run first, because every attribute access, the next line included,
        ' goes through mcolAttributes.
        initAttributes()
        Me("misNew") = True
    End Sub
    ''' <summary>
    ''' Creates each MAttribute and then registers it. Only these addAttribute calls pair fields
    ''' with keys. Adding a setting therefore takes a field, a New here, an addAttribute line with
    ''' its key, and matching lines in unPack and, if it is exposed, in fillInfo and storeInfo.
    ''' </summary>
    Private Sub initAttributes()
        mlcountyParameterId = New MAttribute
        mlBegTaxYear = New MAttribute
        mlEndTaxYear = New MAttribute
        mdtBegEffDate = New MAttribute
        mdtEndEffDAte = New MAttribute
        msUserId = New MAttribute
        msEffStatus = New MAttribute
        mdtChangeTimeStamp = New MAttribute
        mscountyName = New MAttribute
        micountyNumber = New MAttribute
        mlstartingBillNumber = New MAttribute
        mistartEachTaxSet = New MAttribute
        msmapNumberMask = New MAttribute
        msAANumberMask = New MAttribute
        msCENumberMask = New MAttribute
        mibreakoutType = New MAttribute
        msrealPropertyNoMask = New MAttribute
        mspersPropertyNoMask = New MAttribute
        mlpptrcQualifyingAv = New MAttribute
        msstate = New MAttribute
        mlstateDiUnitId = New MAttribute
        mitxfrMultipleDeededOwners = New MAttribute
        mimOwnerSameName = New MAttribute
        miAppIntType = New MAttribute
        mbhasChanged = New MAttribute
        mbisNew = New MAttribute
        mbisDeleted = New MAttribute
        mbIsLoaded = New MAttribute
        micalcStyle = New MAttribute
        mcauvCalculationMethod = New MAttribute
        mcauvRecoupmentYears = New MAttribute
        mperValuationFactor = New MAttribute
        mcreditFactor01 = New MAttribute
        mcreditFactor02 = New MAttribute
        mcalcSalesCredit = New MAttribute
        msalesTaxFactor = New MAttribute
        mcauvCamaInterface = New MAttribute
        mvrefundInterest = New MAttribute
        mvmOwnerPercTol = New MAttribute
        mimOwnerZeroPerc = New MAttribute
        mBORIntType = New MAttribute
        mhomesteadMaxIncome = New MAttribute
        mhomesteadSeniorAge = New MAttribute


        ' This collection is what create, update and retire pass to tran.insert, so an attribute
        ' must be registered here to reach that call.
        mcolAttributes = New Collection
        ' Each call passes the attribute, its key, a number and a flag. The flag is False only for
        ' the four state attributes further down.
        addAttribute(mlcountyParameterId, "mcountyParameterId", 3, True, mcolAttributes)
        addAttribute(mlBegTaxYear, "mbegTaxYear", 3, True, mcolAttributes)
        addAttribute(mlEndTaxYear, "mendTaxYear", 3, True, mcolAttributes)
        addAttribute(mdtBegEffDate, "mbegEffDate", 7, True, mcolAttributes)
        addAttribute(mdtEndEffDAte, "mendEffDate", 7, True, mcolAttributes)
        addAttribute(msUserId, "muserId", 8, True, mcolAttributes)
        addAttribute(msEffStatus, "meffStatus", 8, True, mcolAttributes)
        addAttribute(mdtChangeTimeStamp, "mchangeTimeStamp", 7, True, mcolAttributes)
        addAttribute(mscountyName, "mcountyName", 8, True, mcolAttributes)
        addAttribute(micountyNumber, "mcountyNumber", 2, True, mcolAttributes)
        addAttribute(mlstartingBillNumber, "mstartingBillNumber", 3, True, mcolAttributes)
        addAttribute(mistartEachTaxSet, "mstartEachTaxSet", 2, True, mcolAttributes)
        addAttribute(msmapNumberMask, "mmapNumberMask", 8, True, mcolAttributes)
        addAttribute(msAANumberMask, "mAANumberMask", 8, True, mcolAttributes)
        addAttribute(msCENumberMask, "mCENumberMask", 8, True, mcolAttributes)
        addAttribute(mibreakoutType, "mbreakoutType", 2, True, mcolAttributes)
        addAttribute(msrealPropertyNoMask, "mrealPropertyNoMask", 8, True, mcolAttributes)
        addAttribute(mspersPropertyNoMask, "mpersPropertyNoMask", 8, True, mcolAttributes)
        addAttribute(mlpptrcQualifyingAv, "mpptrcQualifyingAv", 3, True, mcolAttributes)
        addAttribute(msstate, "mstate", 8, True, mcolAttributes)
        addAttribute(mlstateDiUnitId, "mstateDiUnitId", 3, True, mcolAttributes)
        addAttribute(mitxfrMultipleDeededOwners, "mtxfrMultipleDeededOwners", 2, True, mcolAttributes)
        addAttribute(miAppIntType, "mappIntType", 2, True, mcolAttributes)
        addAttribute(micalcStyle, "mcalcStyle", 2, True, mcolAttributes)
        addAttribute(mcauvCalculationMethod, "mcauvCalculationMethod", 2, True, mcolAttributes)
        addAttribute(mcauvRecoupmentYears, "mcauvRecoupmentYears", 2, True, mcolAttributes)
        addAttribute(mbhasChanged, "mhasChanged", 11, False, mcolAttributes)
        addAttribute(mbisNew, "misNew", 11, False, mcolAttributes)
        addAttribute(mbisDeleted, "misDeleted", 11, False, mcolAttributes)
        addAttribute(mbIsLoaded, "misLoaded", 11, False, mcolAttributes)
        addAttribute(mperValuationFactor, "mperValuationFactor", 2, True, mcolAttributes)
        addAttribute(mcreditFactor01, "mcreditFactor01", 5, True, mcolAttributes)
        addAttribute(mcreditFactor02, "mcreditFactor02", 5, True, mcolAttributes)
        addAttribute(mcalcSalesCredit, "mcalcSalesCredit", 2, True, mcolAttributes)
        addAttribute(msalesTaxFactor, "msalesTaxFactor", 5, True, mcolAttributes)
        addAttribute(mcauvCamaInterface, "mcauvCamaInterface", 2, True, mcolAttributes)
        addAttribute(mvrefundInterest, "mvrefundInterest", 9, True, mcolAttributes)
        addAttribute(mvmOwnerPercTol, "mmOwnerPercTol", 9, True, mcolAttributes)
        addAttribute(mimOwnerZeroPerc, "mmOwnerZeroPerc", 2, True, mcolAttributes)
        addAttribute(mimOwnerSameName, "mmOwnerSameName", 3, True, mcolAttributes)
        addAttribute(mBORIntType, "mBORIntType", 3, True, mcolAttributes)
        addAttribute(mhomesteadMaxIncome, "mhomesteadMaxIncome", 6, True, mcolAttributes)
        addAttribute(mhomesteadSeniorAge, "mhomesteadSeniorAge", 3, True, mcolAttributes)

    End Sub
    ''' <summary>
    ''' Releases every attribute and the collection. After this, no property or item access has a
    ''' collection to look in.
    ''' </summary>
    Private Sub unInitAttributes()
        mlcountyParameterId = Nothing
        mlBegTaxYear = Nothing
        mlEndTaxYear = Nothing
        mdtBegEffDate = Nothing
        mdtEndEffDAte = Nothing
        msUserId = Nothing
        msEffStatus = Nothing
        mdtChangeTimeStamp = Nothing
        mscountyName = Nothing
        micountyNumber = Nothing
        mlstartingBillNumber = Nothing
        mistartEachTaxSet = Nothing
        msmapNumberMask = Nothing
        msAANumberMask = Nothing
        msCENumberMask = Nothing
        mibreakoutType = Nothing
        msrealPropertyNoMask = Nothing
        mspersPropertyNoMask = Nothing
        mlpptrcQualifyingAv = Nothing
        msstate = Nothing
        mlstateDiUnitId = Nothing
        mitxfrMultipleDeededOwners = Nothing
        miAppIntType = Nothing
        mbhasChanged = Nothing
        mbisNew = Nothing
        mbisDeleted = Nothing
        mbIsLoaded = Nothing
        micalcStyle = Nothing
        mcauvCalculationMethod = Nothing
        mcauvRecoupmentYears = Nothing
        mimOwnerSameName = Nothing
        mperValuationFactor = Nothing
        mcreditFactor01 = Nothing
        mcreditFactor02 = Nothing
        mcalcSalesCredit = Nothing
        msalesTaxFactor = Nothing
        mcauvCamaInterface = Nothing
        mvrefundInterest = Nothing
        mimOwnerZeroPerc = Nothing
        mvmOwnerPercTol = Nothing
        mBORIntType = Nothing
        mhomesteadMaxIncome = Nothing
        mhomesteadSeniorAge = Nothing

        mcolAttributes = Nothing

    End Sub
    ''' <summary>
    ''' Re-reads the stored row for the effective tax year and returns True when its change
    ''' timestamp differs from the one this object was loaded with. In that case lErrno is -100000.
    ''' When the calendar lookup or the read fails, it also returns True, so the save stops.
    ''' </summary>
    Private Function checkForDirtyRead( _
                                 ByVal iTaxYear As Integer, _
                                 ByRef sUserId As String, _
                                 ByRef sEffStatus As String, _
                                 ByRef dtChangeTimeStamp As Date, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim vTempAttributes(,) As String

        checkForDirtyRead = True

        ' Turns the requested tax year into the effective tax year used to choose the stored row,
        ' the same conversion getInfo applies when it loads.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' Runs through moTranConnect, so persist must have assigned it before retire or update
        ' calls this. The id comes from the in-memory attribute, which persist does not change
        ' before the check.
        If Not moTranConnect.tran.getCountyParameterByCountyParameterId( _
                                 Me("mcountyParameterId"), _
                                 iEffTaxYear, _
                                 vTempAttributes, _
                                 lErrno, _
                                 sErrdescr) Then
            Exit Function
        End If

        ' unPackDates reads row 0 only. If it fails, the result stays at the True set at the
        ' start, so an unreadable row also blocks the save.
        If unPackDates(vTempAttributes, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrdescr) Then
            ' Compare against the timestamp captured at the start of persist, not
            ' Me("mchangeTimeStamp"). By this point persist has already overwritten that attribute
            ' with the new effective date, so it would never match the stored row.
            If mdtSaveChangeTimeStamp <> dtChangeTimeStamp Then
                checkForDirtyRead = True
                ' A fixed code kept apart from other failures, so a caller can tell a change by
                ' another user from a database error and reload the data.
                lErrno = -100000
                sErrdescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
        End If

        Exit Function

ErrorHandler:
        ' When validateError does not ask for a retry, the function ends with the True set at its
        ' start.
        If validateError(moErrorHandler, _
                                 lErrno, _
                                 sErrdescr, _
                                 "checkForDirtyRead", _
                                 msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' Reads the county name from the database for the effective tax year without loading or
    ''' changing this object's attributes. The steps run in order: setContext on goTranConnect, then
    ''' the calendar lookup, then the query.
    ''' </summary>
    Public Function getFillCountyName( _
                                 ByVal iTaxYear As Integer, _
                                 ByRef sCountyName As String, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillCountyName = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' When no row is found and no error is set, the function returns True and sCountyName
        ' keeps the value passed in.
        If goTranConnect.tran.getCountyNameFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then

            ' Field 0 of row 0. getFillCountyNameState runs the same query and also takes field 1.
            sCountyName = sReturnArray(0, 0)

        End If

        ' Any error code left by the query makes the result False, even when the query returned
        ' True and sCountyName has already been overwritten.
        If lErrno Then
            Exit Function
        End If

        getFillCountyName = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillCountyName", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' All three outputs are optional, so a caller can ask for only some of them. If no row comes
    ''' back and no error is set, the outputs keep their incoming values and the result is True.
    ''' </summary>
    Public Function getFillCAUVInfo( _
                                 ByVal iTaxYear As Integer, _
                                 Optional ByRef iCAUVCalculationMethod As Integer = 0, _
                                 Optional ByRef iCAUVRecoupmentYears As Integer = 0, _
                                 Optional ByRef iAppIntType As Integer = 0, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillCAUVInfo = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        If goTranConnect.tran.getCAUVInfoFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then

            ' The return array is laid out as (field, row). Row 0 holds calculation method,
            ' recoupment years and interface type at field positions 0, 1 and 2.
            iCAUVCalculationMethod = convertStrToInt(sReturnArray(0, 0))
            ' Each field goes through convertStrToInt, whereas getFillAppInterfaceType assigns its
            ' string field to an Integer directly.
            iCAUVRecoupmentYears = convertStrToInt(sReturnArray(1, 0))
            iAppIntType = convertStrToInt(sReturnArray(2, 0))

        End If

        ' An error code from the query overrides a True query result, so the function returns
        ' False even though the outputs may already be filled.
        If lErrno Then
            Exit Function
        End If

        getFillCAUVInfo = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillCAUVInfo", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' One query supplies both masks. Field 0 of row 0 is the real property mask and field 1 is the
    ''' personal property mask.
    ''' </summary>
    Public Function getFillPropertyNumberMasks( _
                             ByVal iTaxYear As Integer, _
                             ByRef sRealPropertyNumberMask As String, _
                             ByRef sPersonalPropertyNumberMask As String, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillPropertyNumberMasks = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        If goTranConnect.tran.getPropertyNumberMasksFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then

            sRealPropertyNumberMask = sReturnArray(0, 0)
            sPersonalPropertyNumberMask = sReturnArray(1, 0)

        Else

            ' A missing row with no error set becomes error 1560, but the function still returns
            ' True. Callers must test lErrno to see that no masks were filled.
            If lErrno <> 0 Then
                Exit Function
            Else
                lErrno = 1560
                sErrdescr = getErrorTextFromResource(lErrno)
            End If

        End If

        getFillPropertyNumberMasks = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillPropertyNumberMasks", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' Starts as True and stays True when setContext or the count query fails. Callers must check
    ''' lErrno as well as the result.
    ''' </summary>
    Private Function isIdAvailable( _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim vTempAttributes(,) As String
        Dim iCount As Integer

        isIdAvailable = True

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goTranConnect.tran.countCountyParameterId( _
                                         Me("mcountyParameterId"), _
                                         vTempAttributes, _
                                         lErrno, _
                                         sErrdescr) Then
            Exit Function
        End If

        ' The count arrives as a string in field 0 of row 0 and is converted implicitly; a value
        ' that cannot be converted raises an error that goes to the handler. For example, "0"
        ' leaves the id available and "1" marks it as taken.
        iCount = vTempAttributes(0, 0)

        If iCount > 0 Then isIdAvailable = False

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                                 lErrno, _
                                 sErrdescr, _
                                 "isIdAvailable", _
                                 msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' Copies the party details of one office holder out through the ByRef parameters. The office
    ''' holder is found by id in colOfficeHolder, and its fillParty does the copying.
    ''' </summary>
    Public Function fillOfficeHolder( _
                                 ByRef lOfficeHolderId As Integer, _
                                 ByRef sName As String, _
                                 ByRef sNameSuffix As String, _
                                 ByRef sAttnLine As String, _
                                 ByRef sStreetNumber As String, _
                                 ByRef sStreetDir As String, _
                                 ByRef sStreetName As String, _
                                 ByRef sStreetSuffix As String, _
                                 ByRef sZipCode As String, _
                                 ByRef sCity As String, _
                                 ByRef sState As String, _
                                 ByRef sCountry As String, _
                                 ByRef iGovEmployee As Integer, _
                                 ByRef iBankruptcy As Integer, _
                                 ByRef sSocSecNo As String, _
                                 ByRef sPhoneNo As String, _
                                 ByRef sOptPhoneNo As String, _
                                 ByRef iOptPhoneType As Integer, _
                                 ByRef sEmailAddress As String, _
                                 ByRef lPartyId As Integer, _
                                 ByRef sFirstName As String, _
                                 ByRef sMiddleInit As String, _
                                 ByRef sLastName As String, _
                                 ByRef iBusAddress As Integer, _
                                 ByRef sStreetSuffixDirection As String, _
                                 ByRef sSecondaryAddress As String, _
                                 ByRef lreasonForChangeId As Integer, _
                                 ByRef sReasonForChangeDescr As String, _
                                 Optional ByRef bPartyChanged As Boolean = False, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        fillOfficeHolder = False

        ' An id of 0 selects the first office holder in the collection, and that id is written
        ' back to the caller.
        If lOfficeHolderId = 0 Then
            If colOfficeHolder.Count > 0 Then
                ' Item(1) is the first office holder in collection order. With an empty collection
                ' the id stays 0, and the key "0" is then looked up below.
                lOfficeHolderId = CType(colOfficeHolder.Item(1), Norrenia.MVPTax.MD.BR.OfficeHolder).officeHolderId
            End If
        End If

        ' Returns False, leaving lErrno untouched, when the id is not in the collection or the
        ' office holder is marked deleted.
        If checkCollection(colOfficeHolder, _
                         CStr(lOfficeHolderId)) Then

            ' The item is cast to OfficeHolder once, and the With block keeps that one reference
            ' for both the isDeleted check and the fillParty call.
            With CType(colOfficeHolder.Item(CStr(lOfficeHolderId)), OfficeHolder)
                If Not .isDeleted Then
                    If .fillParty(sName, _
                                     sNameSuffix, _
                                     sAttnLine, _
                                     sStreetNumber, _
                                     sStreetDir, _
                                     sStreetName, _
                                     sStreetSuffix, _
                                     sZipCode, _
                                     sCity, _
                                     sState, _
                                     sCountry, _
                                     iGovEmployee, _
                                     iBankruptcy, _
                                     sSocSecNo, _
                                     sPhoneNo, _
                                     sOptPhoneNo, _
                                     iOptPhoneType, _
                                     sEmailAddress, _
                                     lPartyId, _
                                     sFirstName, _
                                     sMiddleInit, _
                                     sLastName, _
                                     iBusAddress, _
                                     sStreetSuffixDirection, _
                                     sSecondaryAddress, _
                                     lreasonForChangeId, _
                                     sReasonForChangeDescr, _
                                     bPartyChanged, _
                                     lErrno, _
                                     sErrdescr) Then
                        ' Only a successful fillParty makes the result True. When fillParty fails,
                        ' its lErrno and sErrdescr reach the caller unchanged.
                        fillOfficeHolder = True
                    End If
                End If
            End With
        End If

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                                   lErrno, _
                                   sErrdescr, _
                                   "fillOfficeHolder", _
                                   msOBJECTNAME) = vbRetry Then
            Resume
        End If
    End Function
    ''' <summary>
    ''' Chooses one action from the flags, in this order. A stored record marked deleted is retired.
    ''' A stored record that has changed is updated. A new record that is not deleted is created. A
    ''' new record that is also deleted, and a stored record that has not changed, write nothing.
    ''' Office holders are persisted in every case. On any failure the flags stay as they were, and
    ''' resetSavedValues can restore the values this method overwrote.
    ''' </summary>
    Public Function persist( _
                                 ByRef oTranConnect As TranConnect, _
                                 ByVal iTaxYear As Integer, _
                                 ByVal dtEffDate As Date, _
                                 ByVal sUserId As String, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim oOfficeHolder As OfficeHolder

        persist = False

        'copy state variables
        mbSaveIsNew = Me("misNew")
        ' These copies, together with the one on the line above, must be taken before findTaxYear
        ' and before any branch below overwrites the begin date, the timestamp or the begin tax
        ' year.
        mbSaveIsDeleted = Me("misDeleted")
        mbSaveHasChanged = Me("mhasChanged")
        mdtSaveChangeTimeStamp = Me("mchangeTimeStamp")
        mdtSaveBegEffDate = Me("mbegEffDate")
        mlSaveBegTaxYear = Me("mbegTaxYear")

        ' A failed tax year lookup exits before any attribute is changed, so apart from the copies
        ' just taken the object stays as it was.
        If Not goCalendar.findTaxYear(iTaxYear, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' Must be set before retire, update or create run, because they and checkForDirtyRead
        ' reach the database only through moTranConnect.
        moTranConnect = oTranConnect
        ' Handles a stored record marked deleted. The date, timestamp and user are stamped on the
        ' in-memory attributes before retire, which then inserts them with the new version. For
        ' example, misNew False, misDeleted True and mhasChanged True lead to a retire, not an
        ' update, because this branch is tested first.
        If Me("misDeleted") And Not Me("misNew") Then
            Me("mbegEffDate") = dtEffDate
            Me("mchangeTimeStamp") = dtEffDate
            Me("muserId") = sUserId
            If Not retire(iTaxYear, lErrno, sErrdescr) Then
                Exit Function
            End If
        ElseIf Not Me("misNew") And Me("mhasChanged") Then
            Me("mbegEffDate") = dtEffDate
            Me("mchangeTimeStamp") = dtEffDate
            Me("muserId") = sUserId
            If Not update(iTaxYear, lErrno, sErrdescr) Then
                Exit Function
            End If
        ElseIf Me("misNew") And Not Me("misDeleted") Then
            Me("mbegEffDate") = dtEffDate
            Me("mchangeTimeStamp") = dtEffDate
            Me("muserId") = sUserId
            If Not create(iTaxYear, lErrno, sErrdescr) Then
                Exit Function
            End If
        End If

        ' Runs even when the record itself needed no write. The first failing office holder stops
        ' the loop, and the flags below are then not cleared.
        For Each oOfficeHolder In colOfficeHolder
            ' Every office holder receives the same connection, tax year, date and user as this
            ' record.
            If Not oOfficeHolder.persist(oTranConnect, iTaxYear, dtEffDate, sUserId, lErrno, sErrdescr) Then
                Exit Function
            End If
        Next oOfficeHolder

        ' Cleared only after every write succeeded, so a failed save can be retried with the same
        ' flags.
        persist = True
        ' With the flags cleared, a second persist with no further changes writes nothing for this
        ' record, because none of the three branches matches.
        Me("misNew") = False
        Me("misDeleted") = False
        Me("mhasChanged") = False

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "persist", _
                         msOBJECTNAME) = vbRetry Then Resume
    End Function
    ''' <summary>
    ''' Ends the current version and inserts one with status "I". obtainBegTaxYearUpdate works out
    ''' the begin tax year of the new version from the current begTaxYear and the requested tax
    ''' year.
    ''' </summary>
    Private Function retire(ByVal iTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim dtEndEffDate As Date
        Dim iEffTaxYear As Integer, sUserId As String, sEffStatus As String, dtChangeTimeStamp As Date
        retire = False

        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxYear, iEffTaxYear, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' The concurrency check runs before any database write, so a conflict leaves the stored
        ' rows untouched.
        If checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' The current version ends one second before the new one begins. For example, a new
        ' begEffDate of 07/01 00:00:00 gives an end of 06/30 23:59:59.
        dtEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me("mbegEffDate"))

        ' Closes the old version. It keeps its id and its old begin tax year, its end tax year
        ' becomes the year before the new version, and its end date becomes dtEndEffDate. For
        ' example, with an effective tax year of N the old version ends at tax year N - 1.
        If moTranConnect.tran.updtCountyParameterEndDate( _
              Me("mcountyParameterId"), _
              Me("mbegTaxYear"), _
              iEffTaxYear - 1, _
              Me("mbegEffDate"), _
              dtEndEffDate, _
              lErrno, _
              sErrdescr) Then

            ' Retiring writes a new version with status "I" starting at the effective tax year.
            ' Nothing is removed; the earlier version is only end-dated above.
            Me("mbegTaxYear") = iEffTaxYear
            Me("meffStatus") = "I"
            ' Inserts the whole attribute collection as the new version. If this insert fails
            ' after the end-date update succeeded, the in-memory begin tax year already holds the
            ' new value until resetSavedValues puts the old one back.
            If moTranConnect.tran.insert( _
                  msOBJECTNAME, _
                  mcolAttributes, _
                  lErrno, _
                  sErrdescr) Then
                retire = True
            End If
        End If

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "retire", _
                         msOBJECTNAME) = vbRetry Then Resume
    End Function
    ''' <summary>
    ''' Loads the first row stored for the effective tax year, along with its office holders, and
    ''' resets the state flags.
    ''' </summary>
    Public Function getInfo( _
                                 ByVal iTaxYear As Integer, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean
        ' Loads in this order: effective tax year, then setContext on goTranConnect, then the
        ' stored row, then unPack of row 0.
        On Error GoTo ErrorHandler
        Dim vTempAttributes(,) As String
        Dim iEffTaxYear As Integer

        getInfo = False

        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrno, sErrdescr) Then Exit Function

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' getCountyParameter receives only the effective tax year, not an id.
        If Not goTranConnect.tran.getCountyParameter(iEffTaxYear, vTempAttributes, lErrno, sErrdescr) Then
            Exit Function
        End If
        ' Passes the requested iTaxYear, not the effective year, to unPack, which uses it to load
        ' the office holders. unPack overwrites the attributes and the office holder collection,
        ' so any unsaved changes in memory are lost.
        If Me.unPack(Me, vTempAttributes, 0, iTaxYear, lErrno, sErrdescr) Then
            getInfo = True
        End If
exitFunction:
        Exit Function

ErrorHandler:
        ' A non-retry result from validateError leaves getInfo returning False.
        ' getTaxCalcParameters and getTaxBillDataFromOfficeHolder both stop on that result.
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getInfo", _
                         msOBJECTNAME) = vbRetry Then

            Resume
        End If

    End Function
    ''' <summary>
    ''' Returns copies of the loaded values. iCalcType comes from the "mcalcStyle" attribute.
    ''' </summary>
    Public Function fillInfo( _
                            ByRef sCountyName As String, _
                            ByRef iCountyNumber As Integer, _
                            ByRef lStartingBillNumber As Integer, _
                            ByRef iStartEachTaxSet As Integer, _
                            ByRef sRealPropertyNoMask As String, _
                            ByRef sPersPropertyNoMask As String, _
                            ByRef sMapNumberMask As String, _
                            ByRef iBreakOutType As Integer, _
                            ByRef sAANumberMask As String, _
                            ByRef sCENumberMask As String, _
                            ByRef lPPTRCQualifyingAv As Integer, _
                            ByRef lstateDiUnitId As Integer, _
                            ByRef sState As String, _
                            ByRef iTxfrMultipleDeededOwners As Integer, _
                            ByRef vrefundInterest As Object, _
                            ByRef iAppIntType As Integer, _
                            ByRef iCalcType As Integer, _
                            ByRef imOwnerZeroPerc As Integer, _
                            ByRef vmOwnerPercTol As Object, _
                            ByRef iBORIntType As Integer, _
                            ByRef iCAUVCalcType As Integer, _
                            ByRef iCAUVRecoupYears As Integer, _
                            ByRef cHomesteadMaxIncome As Decimal, _
                            ByRef iHomesteadSeniorAge As Integer, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrdescr As String = "") As Boolean

        ' Reads only from memory, so the values are those left by the last unPack, storeInfo or
        ' item write; nothing comes from the database. The Integer outputs are converted
        ' implicitly, and a stored value that cannot be converted sends control to the handler, so
        ' fillInfo returns False.
        On Error GoTo ErrorHandler
        sCountyName = Me("mcountyName").ToString
        iCountyNumber = Me("mcountyNumber")
        lStartingBillNumber = Me("mstartingBillNumber")
        iStartEachTaxSet = Me("mstartEachTaxSet")
        sRealPropertyNoMask = Me("mrealPropertyNoMask").ToString
        sPersPropertyNoMask = Me("mpersPropertyNoMask").ToString
        sMapNumberMask = Me("mmapNumberMask").ToString
        iBreakOutType = Me("mbreakoutType")
        sAANumberMask = Me("mAANumberMask").ToString
        sCENumberMask = Me("mCENumberMask").ToString
        lPPTRCQualifyingAv = Me("mpptrcQualifyingAv")
        lstateDiUnitId = Me("mstateDiUnitId")
        sState = Me("mstate").ToString
        iTxfrMultipleDeededOwners = Me("mtxfrMultipleDeededOwners")
        iAppIntType = Me("mappIntType")
        iCalcType = Me("mcalcStyle")
        ' The refund interest and the tolerance go back as Object without conversion, so their
        ' type is whatever was last stored under those keys.
        vrefundInterest = Me("mvrefundInterest")
        imOwnerZeroPerc = Me("mmOwnerZeroPerc")
        vmOwnerPercTol = Me("mmOwnerPercTol")
        iBORIntType = Me("mBORIntType")
        iCAUVCalcType = Me("mcauvCalculationMethod")
        iCAUVRecoupYears = Me("mcauvRecoupmentYears")
        cHomesteadMaxIncome = Me("mhomesteadMaxIncome")
        iHomesteadSeniorAge = Me("mhomesteadSeniorAge")
        fillInfo = True
exitFunction:
        Exit Function
ErrorHandler:

        If validateError(moErrorHandler, _
                                  lErrno, _
                                  sErrdescr, _
                                  "fillInfo", _
                                  msOBJECTNAME) = vbRetry Then Resume

    End Function
    Public Function createNewOfficeHolder( _
                                 ByVal dtEffDate As Date, _
                                 ByVal iPartyType As Integer, _
                                 ByVal lPartyId As Integer, _
                                 ByRef lOfficeHolderId As Integer, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        ' Builds a new OfficeHolder in memory only. Nothing is written until persist runs and
        ' calls OfficeHolder.persist for each item in the collection.
        On Error GoTo ErrorHandler

        Dim oOfficeHolder As BR.OfficeHolder
        Dim oParty As BR.Party
        Dim oRandom As System.Random

        oOfficeHolder = New BR.OfficeHolder
        With oOfficeHolder
            ' The party type is kept on the office holder, and fillExistingOfficeHolderTypes later
            ' reports it as field 0.
            .officePartyType = iPartyType
            oParty = New BR.Party
            oParty.partyId = lPartyId
            ' If the party lookup fails, the office holder is still added without a party and the
            ' function returns True, with lErrno possibly set.
            If oParty.getInfo(dtEffDate, 1, lErrno, sErrdescr) Then
                .theParty = oParty
            End If
            ' Links the office holder back to this record, the same link unPack sets on office
            ' holders it loads.
            .theCountyParameter = Me
        End With

        ' Random ids serve only as temporary collection keys. Each draw is retried until the key
        ' is unused in colOfficeHolder.
        oRandom = New Random

        'assign a temporary OfficeHolderId
        Do
            ' Random.Next returns a non-negative Integer below Integer.MaxValue, so the temporary
            ' id is never negative. A collision only causes another draw.
            oOfficeHolder.officeHolderId = oRandom.Next
        Loop Until Not checkCollection(Me.colOfficeHolder, _
                                         CStr(oOfficeHolder.officeHolderId))

        ' The key is the id as a string, the form every lookup in this class uses.
        Me.colOfficeHolder.Add(oOfficeHolder, CStr(oOfficeHolder.officeHolderId))
        lOfficeHolderId = oOfficeHolder.officeHolderId
        createNewOfficeHolder = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "createNewOfficeHolder", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

        oOfficeHolder = Nothing
        oParty = Nothing
        oRandom = Nothing

    End Function
    Public Function fillExistingOfficeHolderTypes( _
                                 ByRef sData(,) As String, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim lCount As Integer
        Dim lCountyCount As Integer

        ' Builds sData as (field, index): field 0 is officePartyType and field 1 is
        ' officeHolderId, one entry per non-deleted office holder. ReDim Preserve can only grow
        ' the last dimension, which is why the index is second. With no live office holders, sData
        ' is left as passed in.
        For lCount = 1 To colOfficeHolder.Count
            'include only if not deleted
            If Not CType(colOfficeHolder.Item(lCount), OfficeHolder).isDeleted Then
                ' ReDim Preserve keeps the earlier entries while adding one column. For example,
                ' with three office holders of which the second is deleted, the loop writes
                ' columns 0 and 1 and sData ends as (1, 1), holding the first and third.
                ReDim Preserve sData(1, lCountyCount)
                sData(0, lCountyCount) = CType(colOfficeHolder.Item(lCount), OfficeHolder).officePartyType.ToString
                sData(1, lCountyCount) = CType(colOfficeHolder.Item(lCount), OfficeHolder).officeHolderId.ToString
                lCountyCount = lCountyCount + 1
            End If
        Next lCount

        fillExistingOfficeHolderTypes = True

        Exit Function

ErrorHandler:
        Select Case validateError(moErrorHandler, _
                                 lErrno, _
                                 sErrdescr, _
                                 "fillExistingOfficeHolderTypes", _
                                 msOBJECTNAME)
            Case vbRetry

                Resume

            ' Any validateError result other than retry, 911 included, ends the function with
            ' False, because the result is set only on the success path.
            Case 911
                'assume that this record was found

        End Select
    End Function
    Public Function releaseLock( _
          Optional ByRef lErrno As Integer = 0, _
          Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        releaseLock = False

        ' Delegates to the Concurrent instance that lockMe used. This method adds only the error
        ' handling.
        If Not mmyConcurrent.releaseLock(lErrno, sErrdescr) Then
            Exit Function
        End If

        releaseLock = True
        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "releaseLock", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    Public Function removeOfficeHolder( _
                                 ByVal lOfficeHolderId As Integer, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim oOfficeHolder As Norrenia.MVPTax.MD.BR.OfficeHolder

        removeOfficeHolder = False

        ' A missing id raises an error here, which goes to the handler.
        oOfficeHolder = Me.colOfficeHolder.Item(CStr(lOfficeHolderId))

        ' An office holder that was never stored is dropped outright. A stored one is only flagged
        ' and stays in the collection, so persist still passes it to OfficeHolder.persist.
        If oOfficeHolder.isNew Then
            ' A holder that was never stored is simply removed, so persist never sees it and does
            ' no database work for it.
            Me.colOfficeHolder.Remove(CStr(lOfficeHolderId))
        Else
            ' The flag is set on the same object that oOfficeHolder already references.
            CType(colOfficeHolder.Item(CStr(lOfficeHolderId)), OfficeHolder).isDeleted = True
        End If

        removeOfficeHolder = True

        On Error GoTo 0

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "removeOfficeHolder", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

        oOfficeHolder = Nothing

    End Function
    ''' <summary>
    ''' Restores only the six values captured at the start of persist. effStatus, userId,
    ''' mendEffDate, mendTaxYear and mcountyParameterId, if changed during persist, keep their new
    ''' values.
    ''' </summary>
    Public Function resetSavedValues( _
        Optional ByRef lErrno As Integer = 0, _
        Optional ByRef sErrdescr As String = "") As Boolean

        ' Before the first persist, the copies hold the default values of their types: False, the
        ' default Date and 0. Calling this on an object that has never run persist therefore sets
        ' misNew to False and blanks the begin date, timestamp and begin tax year.
        On Error GoTo ErrorHandler

        Me("misNew") = mbSaveIsNew
        Me("misDeleted") = mbSaveIsDeleted
        Me("mhasChanged") = mbSaveHasChanged
        Me("mchangeTimeStamp") = mdtSaveChangeTimeStamp
        Me("mbegEffDate") = mdtSaveBegEffDate
        ' The begin tax year comes back too, undoing the change that retire and update make before
        ' their insert.
        Me("mbegTaxYear") = mlSaveBegTaxYear

        resetSavedValues = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                                lErrno, _
                                sErrdescr, _
                                "resetSavedValues", _
                                msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    ''' <summary>
    ''' Returns True on success and Nothing on any failure.
    ''' </summary>
    Public Function storeOfficeHolder( _
                                 ByVal dtEffDate As Date, _
                                 ByRef lOfficeHolderId As Integer, _
                                 ByVal iPartyType As Integer, _
                                 ByVal sName As String, _
                                 ByVal sNameSuffix As String, _
                                 ByVal sAttnLine As String, _
                                 ByVal sStreetNumber As String, _
                                 ByVal sStreetDir As String, _
                                 ByVal sStreetName As String, _
                                 ByVal sStreetSuffix As String, _
                                 ByVal sZipCode As String, _
                                 ByVal sCity As String, _
                                 ByVal sState As String, _
                                 ByVal sCountry As String, _
                                 ByVal iGovEmployee As Integer, _
                                 ByVal iBankruptcy As Integer, _
                                 ByVal sSocSecNo As String, _
                                 ByVal sPhoneNo As String, _
                                 ByVal sOptPhoneNo As String, _
                                 ByVal iOptPhoneType As Integer, _
                                 ByVal sEmailAddress As String, _
                                 ByVal sFirstName As String, _
                                 ByVal sMiddleInit As String, _
                                 ByVal sLastName As String, _
                                 ByVal iBusAddress As Integer, _
                                 ByRef sStreetSuffixDirection As String, _
                                 ByRef sSecondaryAddress As String, _
                                 ByRef lreasonForChangeId As Integer, _
                                 ByRef sReasonForChangeDescr As String, _
                                 Optional ByVal lPartyId As Integer = 0, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Object

        On Error GoTo ErrorHandler

        Dim oOfficeHolder As OfficeHolder

        ' An id that is not a key in the collection, including 0, creates a new office holder, and
        ' the new temporary id is written back through lOfficeHolderId.
        If Not checkCollection(colOfficeHolder, CStr(lOfficeHolderId)) Then
            ' The new holder is created with the given party type and party id. Its temporary id
            ' comes back through lOfficeHolderId, so the lookup below and the caller both use the
            ' new key.
            If Not createNewOfficeHolder(dtEffDate, _
                                         iPartyType, _
                                         lPartyId, _
                                         lOfficeHolderId, _
                                         lErrno, _
                                         sErrdescr) Then
                Exit Function
            End If
        End If

        ' The key is known to exist at this point, so the lookup finds either the existing holder
        ' or the one just created, and the result is cast to OfficeHolder implicitly.
        oOfficeHolder = colOfficeHolder.Item(CStr(lOfficeHolderId))

        ' storeParty writes the details into the holder's party in memory. Its lErrno and
        ' sErrdescr reach the caller unchanged.
        If Not oOfficeHolder.storeParty(dtEffDate, _
                                             sName, _
                                             sNameSuffix, _
                                             sAttnLine, _
                                             sStreetNumber, _
                                             sStreetDir, _
                                             sStreetName, _
                                             sStreetSuffix, _
                                             sZipCode, _
                                             sCity, _
                                             sState, _
                                             sCountry, _
                                             iGovEmployee, _
                                             iBankruptcy, _
                                             sSocSecNo, _
                                             sPhoneNo, _
                                             sOptPhoneNo, _
                                             iOptPhoneType, _
                                             sEmailAddress, _
                                             sFirstName, _
                                             sMiddleInit, _
                                             sLastName, _
                                             iBusAddress, _
                                             sStreetSuffixDirection, _
                                             sSecondaryAddress, _
                                             lreasonForChangeId, _
                                             sReasonForChangeDescr, _
                                             lPartyId, _
                                             lErrno, _
                                             sErrdescr) Then
            Exit Function
        End If

        storeOfficeHolder = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                        lErrno, _
                        sErrdescr, _
                        "storeOfficeHolder", _
                        msOBJECTNAME) = vbRetry Then
            Resume
        End If

        oOfficeHolder = Nothing

    End Function
    Public Function getTaxBillData( _
                        ByRef sCountyName As String, _
                        ByRef iCountyNumber As Integer, _
                        ByRef iBreakOutType As Integer, _
                        Optional ByRef lErrno As Integer = 0, _
                        Optional ByRef sErrdescr As String = "") As Boolean

        ' Reads only from memory, so getInfo or another load must have run first.
        On Error GoTo ErrorHandler

        Dim oParty As Party

        sCountyName = Me("mcountyName").ToString
        iCountyNumber = Me("mcountyNumber")
        iBreakOutType = Me("mbreakoutType")

        getTaxBillData = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                                 lErrno, _
                                 sErrdescr, _
                                 "getTaxBillData", _
                                 msOBJECTNAME) = vbRetry Then

            Resume

        End If

        oParty = Nothing

    End Function
    Public Function getTaxBillDataFromOfficeHolder( _
                                 ByVal iTaxYear As Integer, _
                                 ByRef sReturnAddress() As String, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim oOfficeHolder As OfficeHolder

        getTaxBillDataFromOfficeHolder = False

        ' Reloads this record for the tax year first. Only the first office holder supplies the
        ' return address. With no office holders, sReturnAddress is left as passed in and the
        ' result is True.
        If Not getInfo(iTaxYear, lErrno, sErrdescr) Then Exit Function

        ' mcolOfficeHolder is the collection colOfficeHolder returns. getInfo has just replaced it
        ' through unPack whenever the office holder load succeeded.
        If mcolOfficeHolder.Count > 0 Then
            oOfficeHolder = mcolOfficeHolder.Item(1)

            ' The first office holder's getTaxBillData fills sReturnAddress. A failure there
            ' returns False with its error code.
            If Not oOfficeHolder.getTaxBillData(sReturnAddress, lErrno, sErrdescr) Then Exit Function
        End If

        getTaxBillDataFromOfficeHolder = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getTaxBillDataFromOfficeHolder", _
                         msOBJECTNAME) = vbRetry Then Resume

        oOfficeHolder = Nothing

    End Function
    ''' <summary>
    ''' The lock is identified by object name, countyParameterId and begin tax year, so the record
    ''' must be loaded before locking.
    ''' </summary>
    Public Function lockMe( _
                             ByVal iTaxYear As Integer, _
                             ByVal sMachineId As String, _
                             ByVal sLockingFunction As String, _
                             ByVal sUserId As String, _
                             ByRef sLockedUserId(,) As String, _
                             ByVal iLockType As Integer, _
                             ByRef iReturnLockType As Integer, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        lockMe = False

        ' Passes the id and the in-memory begin tax year as the lock identity, together with the
        ' requested tax year and the lock type. The resulting lock type and any users holding
        ' conflicting locks come back through iReturnLockType and sLockedUserId.
        If Not mmyConcurrent.getLock( _
                                 sMachineId, _
                                 sUserId, _
                                 msOBJECTNAME, _
                                 Me("mcountyParameterId"), _
                                 Me("mbegTaxYear"), _
                                 iTaxYear, _
                                 iLockType, _
                                 sLockingFunction, _
                                 iReturnLockType, _
                                 sLockedUserId, _
                                 lErrno, _
                                 sErrdescr) Then

            Exit Function

        End If

        lockMe = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                                 lErrno, _
                                 sErrdescr, _
                                 "lockMe", _
                                 msOBJECTNAME) = vbRetry Then Resume

    End Function
    ''' <summary>
    ''' Maps one row of sData, chosen by iIndex, onto this object's attributes. Column positions: 0
    ''' id, 1 begTaxYear, 2 endTaxYear, 3 begEffDate, 4 endEffDate, 5 userId, 6 effStatus, 7
    ''' changeTimeStamp, and 8 to 37 the settings. Values are always written to Me, so callers pass
    ''' Me as oCountyParameter.
    ''' </summary>
    Private Function unPack( _
                             ByRef oCountyParameter As CountyParameter, _
                             ByRef sData(,) As String, _
                             ByVal iIndex As Integer, _
                             ByVal iTaxYear As Integer, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim i As Integer, oOfficeholder As Norrenia.MVPTax.MD.BR.OfficeHolder

        unPack = False
        With oCountyParameter

            ' Each value is copied from a fixed column of row iIndex and stored by key through
            ' letItem. The assignments do not follow column order; for example, column 16 fills
            ' the AA mask and column 3 fills the begin date.
            Me("mAANumberMask") = sData(16, iIndex)
            Me("mbegEffDate") = sData(3, iIndex)
            Me("mbegTaxYear") = sData(1, iIndex)
            Me("mbreakoutType") = sData(15, iIndex)
            Me("mchangeTimeStamp") = sData(7, iIndex)
            Me("mCENumberMask") = sData(17, iIndex)
            Me("mcountyParameterId") = sData(0, iIndex)
            Me("mcountyName") = sData(8, iIndex)
            Me("mcountyNumber") = sData(9, iIndex)
            Me("meffStatus") = sData(6, iIndex)
            Me("mendEffDate") = sData(4, iIndex)
            Me("mendTaxYear") = sData(2, iIndex)
            Me("mmapNumberMask") = sData(14, iIndex)
            Me("mpersPropertyNoMask") = sData(13, iIndex)
            Me("mpptrcQualifyingAv") = sData(18, iIndex)
            Me("mrealPropertyNoMask") = sData(12, iIndex)
            Me("mstartEachTaxSet") = sData(11, iIndex)
            Me("mstartingBillNumber") = sData(10, iIndex)
            Me("muserId") = sData(5, iIndex)
            Me("mstateDiUnitId") = sData(19, iIndex)
            Me("mstate") = sData(20, iIndex)
            Me("mvrefundInterest") = sData(32, iIndex)
            ' Only this column is converted explicitly, through convertStrToDec. Every other
            ' column reaches letItem as the string that was read.
            Me("mmOwnerPercTol") = convertStrToDec(sData(33, iIndex))
            Me("mmOwnerZeroPerc") = sData(34, iIndex)
            Me("mBORIntType") = sData(35, iIndex)
            Me("mtxfrMultipleDeededOwners") = sData(21, iIndex)

            oOfficeholder = New BR.OfficeHolder
            oOfficeholder.theCountyParameter = oCountyParameter
            ' Office holders are loaded for the requested tax year and pointed back at this
            ' record. If loading fails, the previous collection is kept and unpacking continues,
            ' and lErrno may still carry the failure.
            If oOfficeholder.getAllInfoByCountyParameter( _
                             iTaxYear, _
                             lErrno, _
                             sErrdescr) Then
                ' The loaded collection replaces the old one. Because callers pass Me,
                ' .colOfficeHolder is this object's own collection.
                .colOfficeHolder = oOfficeholder.colOfficeHolder
                For i = 1 To .colOfficeHolder.Count
                    ' Points each loaded holder at this record, after the load that was itself
                    ' started from a loader carrying the same link.
                    CType(.colOfficeHolder(i), BR.OfficeHolder).theCountyParameter = oCountyParameter
                Next
            End If

            ' These columns are assigned after the office holder load. If an error is raised here,
            ' control goes to the handler with the earlier columns already written and the three
            ' flags not yet reset.
            Me("mappIntType") = sData(22, iIndex)
            Me("mcalcStyle") = sData(23, iIndex)
            Me("mcauvCalculationMethod") = sData(24, iIndex)
            Me("mcauvRecoupmentYears") = sData(25, iIndex)
            Me("mperValuationFactor") = sData(26, iIndex)
            Me("mcreditFactor01") = sData(27, iIndex)
            Me("mcreditFactor02") = sData(28, iIndex)
            Me("mcalcSalesCredit") = sData(29, iIndex)
            Me("msalesTaxFactor") = sData(30, iIndex)
            Me("mcauvCamaInterface") = sData(31, iIndex)
            Me("mhomesteadMaxIncome") = sData(36, iIndex)
            Me("mhomesteadSeniorAge") = sData(37, iIndex)
            ' Set after all values are assigned, so a freshly loaded object reads as stored,
            ' unchanged and not deleted.
            Me("misDeleted") = False
            Me("misNew") = False
            Me("mhasChanged") = False

        End With
        unPack = True
exitFunction:

        oOfficeholder = Nothing

        Exit Function
ErrorHandler:

        ' On a non-retry result unPack returns False, and so getInfo returns False as well.
        If validateError(moErrorHandler, _
                                  lErrno, _
                                  sErrdescr, _
                                  "unpack", _
                                  msOBJECTNAME) = vbRetry Then

            Resume
        End If

    End Function
    ''' <summary>
    ''' Only the first row (column index 0) is read; any further rows are ignored. Positions 5, 6
    ''' and 7 must stay the same as the userId, effStatus and changeTimeStamp positions used by
    ''' unPack.
    ''' </summary>
    Private Function unPackDates( _
                         ByRef sData(,) As String, _
                         ByRef sUserId As String, _
                         ByRef sEffStatus As String, _
                         ByRef dtChangeTimeStamp As Date, _
                         Optional ByRef lErrno As Integer = 0, _
                         Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iCount As Integer

        unPackDates = False

        ' Loops over the row dimension, the second one. An array that was never filled has no
        ' bounds, so LBound raises an error, which goes to the handler and makes the result False.
        For iCount = LBound(sData, 2) To UBound(sData, 2)
            If iCount > 0 Then
                Exit For
            Else
                sUserId = sData(5, iCount)
                sEffStatus = sData(6, iCount)
                ' The string is converted to a Date implicitly. A string that is not a valid date
                ' raises an error, and the result is False.
                dtChangeTimeStamp = sData(7, iCount)
            End If
        Next iCount

        unPackDates = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "unPackDates", _
                         msOBJECTNAME) = vbRetry Then

            Resume
        End If

    End Function
    ''' <summary>
    ''' Ends the current version and inserts the in-memory attributes as a new active version. The
    ''' steps match retire; only the status written is different.
    ''' </summary>
    Private Function update( _
                         ByVal iTaxYear As Integer, _
                         Optional ByRef lErrno As Integer = 0, _
                         Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim dtEndEffDate As Date
        Dim iEffTaxYear As Integer, sUserId As String, sEffStatus As String, dtChangeTimeStamp As Date

        update = False

        ' Reads the begin tax year through the item key, the same value retire reads through the
        ' begTaxYear property.
        If Not goCalendar.obtainBegTaxYearUpdate( _
                             Me("mbegTaxYear"), _
                             iTaxYear, _
                             iEffTaxYear, _
                             lErrno, _
                             sErrdescr) Then
            Exit Function
        End If

        If checkForDirtyRead(iTaxYear, sUserId, sEffStatus, dtChangeTimeStamp, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' Same split as in retire: the existing version ends one second before the new begEffDate.
        ' For example, 07/01 00:00:00 gives 06/30 23:59:59.
        dtEndEffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, Me("mbegEffDate"))

        If Me.moTranConnect.tran.updtCountyParameterEndDate( _
                                                               Me("mcountyParameterId"), _
                                                               Me("mbegTaxYear"), _
                                                               iEffTaxYear - 1, _
                                                               Me("mbegEffDate"), _
                                                               dtEndEffDate, _
                                                               lErrno, _
                                                               sErrdescr) Then

            ' Assigned only after the end-date call, which still needs the old begin year. The new
            ' version is inserted as active ("A").
            Me("mbegTaxYear") = iEffTaxYear
            Me("meffStatus") = "A"

            ' If this insert fails after the end-date update, the in-memory begin tax year and
            ' status already hold their new values.
            If moTranConnect.tran.insert( _
                    msOBJECTNAME, _
                    mcolAttributes, _
                    lErrno, _
                    sErrdescr) Then

                update = True
            End If


        End If

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "update", _
                        msOBJECTNAME) = vbRetry Then Resume
    End Function
    ''' <summary>
    ''' Copies values into the attributes without setting mhasChanged. For a stored record, persist
    ''' writes nothing unless HasChanged is set to True afterwards. This method has no error
    ''' handler, so any failure propagates to the caller.
    ''' </summary>
    Public Function storeInfo( _
                            ByVal sCountyName As String, _
                            ByVal iCountyNumber As Integer, _
                            ByVal lStartingBillNumber As Integer, _
                            ByVal iStartEachTaxSet As Integer, _
                            ByVal sRealPropertyNoMask As String, _
                            ByVal sPersPropertyNoMask As String, _
                            ByVal sMapNumberMask As String, _
                            ByVal iBreakOutType As Integer, _
                            ByVal sAANumberMask As String, _
                            ByVal sCENumberMask As String, _
                            ByVal lPPTRCQualifyingAv As Integer, _
                            ByVal lstateDiUnitId As Integer, _
                            ByVal sState As String, _
                            ByVal iTxfrMultipleDeededOwners As Integer, _
                            ByVal vrefundInterest As Object, _
                            ByVal iAppIntType As Integer, _
                            ByVal imOwnerZeroPerc As Integer, _
                            ByVal vmOwnerPercTol As Object, _
                            ByVal iBORIntType As Integer, _
                            ByVal iCAUVCalcType As Integer, _
                            ByVal iCAUVRecoupYears As Integer, _
                            ByVal cHomesteadMaxIncome As Decimal, _
                            ByVal iHomesteadSeniorAge As Integer, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrdescr As String = "") As Boolean
        ' Sets only the settings listed in the parameters. The id, tax years, dates, user, status
        ' and every setting not among the parameters keep their current values.
        Me("mbreakoutType") = iBreakOutType
        Me("mcountyName") = sCountyName
        Me("mcountyNumber") = iCountyNumber
        Me("mmapNumberMask") = sMapNumberMask
        Me("mrealPropertyNoMask") = sRealPropertyNoMask
        Me("mpersPropertyNoMask") = sPersPropertyNoMask
        Me("mstartEachTaxSet") = iStartEachTaxSet
        Me("mstartingBillNumber") = lStartingBillNumber
        Me("mAANumberMask") = sAANumberMask
        Me("mCENumberMask") = sCENumberMask
        Me("mpptrcQualifyingAv") = lPPTRCQualifyingAv
        Me("mstateDiUnitId") = lstateDiUnitId
        Me("mstate") = sState
        Me("mtxfrMultipleDeededOwners") = iTxfrMultipleDeededOwners
        Me("mvrefundInterest") = vrefundInterest
        Me("mappIntType") = iAppIntType
        Me("mmOwnerZeroPerc") = imOwnerZeroPerc
        Me("mmOwnerPercTol") = vmOwnerPercTol
        Me("mBORIntType") = iBORIntType
        Me("mcauvCalculationMethod") = iCAUVCalcType
        Me("mcauvRecoupmentYears") = iCAUVRecoupYears
        Me("mhomesteadMaxIncome") = cHomesteadMaxIncome
        Me("mhomesteadSeniorAge") = iHomesteadSeniorAge

        storeInfo = True
    End Function
    Private Function create( _
                             ByVal iTaxYear As Integer, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEndTaxYear As Integer, iEffTaxYear As Integer
        Dim vReturnArray(,) As String, oRandom As System.Random

        create = False

        ' obtainBegTaxYearCreate returns its year into iEndTaxYear, which becomes mbegTaxYear a
        ' few lines below.
        If Not goCalendar.obtainBegTaxYearCreate(iTaxYear, iEndTaxYear, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' These are set before the insert so the new row goes in as active with an open end date.
        ' mbegTaxYear takes the year returned by obtainBegTaxYearCreate.
        Me("meffStatus") = "A"
        Me("mendEffDate") = #12/31/9999#
        Me("mbegTaxYear") = iEndTaxYear

        ' Here the effective tax year serves only for the lookup of a later version.
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrno, sErrdescr) Then
            Exit Function
        End If

        ' When a later version already exists, the new row ends the year before that version
        ' starts and takes over its id. For example, if the later row begins in year N,
        ' mendTaxYear becomes N - 1. All versions of the record therefore share one
        ' countyParameterId.
        If moTranConnect.tran.getCountyParameterFromFuture( _
                                     iEffTaxYear, _
                                     vReturnArray, _
                                     lErrno, _
                                     sErrdescr) Then
            ' Field 0 of row 0 is converted implicitly for the subtraction, and field 1 supplies
            ' the shared id.
            Me("mendTaxYear") = vReturnArray(0, 0) - 1
            Me("mcountyParameterId") = vReturnArray(1, 0)
        Else
            ' No later version exists, so the row is open-ended and needs a fresh id. Random ids
            ' are drawn until the stored count for that id is zero.
            Me("mendTaxYear") = 999999999
            oRandom = New Random
            Do
                ' Each draw is written into mcountyParameterId before isIdAvailable runs, because
                ' isIdAvailable counts stored rows for Me("mcountyParameterId").
                Me("mcountyParameterId") = oRandom.Next
            Loop Until isIdAvailable(lErrno, sErrdescr)

            ' Needed because isIdAvailable returns True when its own lookup fails. The loop above
            ' then stops on a failure as well as on a free id, and only lErrno tells the two
            ' apart.
            If lErrno Then Exit Function

        End If

        ' Sends every registered attribute under msOBJECTNAME, including the four state flags.
        If moTranConnect.tran.insert( _
                            msOBJECTNAME, _
                             mcolAttributes, _
                             lErrno, _
                             sErrdescr) Then
            create = True
        End If

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "create", _
                         msOBJECTNAME) = vbRetry Then Resume
        oRandom = Nothing

    End Function
    Public Function clone(ByVal lEffTaxYear As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As CountyParameter

    End Function
    Public Function cancelLock(Optional ByRef lErrno As Integer = 0, _
                                     Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        cancelLock = False

        ' Goes through the same Concurrent instance as lockMe and releaseLock.
        If Not mmyConcurrent.cancelLock(lErrno, sErrdescr) Then
            Exit Function
        End If

        cancelLock = True

        Exit Function
ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "cancelLock", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    Public Function getTaxCalcParameters( _
                                 ByVal iTaxYear As Integer, _
                                 ByRef lStartingBillNumber As Integer, _
                                 ByRef iStartEachTaxSet As Integer, _
                                 ByRef lPPTRCQualifyingAv As Integer, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        getTaxCalcParameters = False

        ' A failed getInfo with no error set is reported as error 1537, so callers always see a
        ' nonzero lErrno when False is returned.
        If Not getInfo(iTaxYear, lErrno, sErrdescr) Then

            ' An error already set by getInfo reaches the caller unchanged.
            If lErrno Then Exit Function

            lErrno = 1537
            sErrdescr = getErrorTextFromResource(lErrno)

            Exit Function

        End If

        ' These values come from the attributes getInfo has just loaded, so any unsaved in-memory
        ' changes to them have been replaced by the stored values.
        lStartingBillNumber = Me("mstartingBillNumber")
        iStartEachTaxSet = Me("mstartEachTaxSet")
        lPPTRCQualifyingAv = Me("mpptrcQualifyingAv")

        getTaxCalcParameters = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getTaxCalcParameters", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    Public Function getFillMapNumberMasks( _
                             ByVal iTaxYear As Integer, _
                             ByRef sMapNumberMask As String, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillMapNumberMasks = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' The query takes only the effective tax year. Field 0 of row 0 holds the map number mask.
        If goTranConnect.tran.getMapNumberMaskFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then

            sMapNumberMask = sReturnArray(0, 0)

        Else

            ' As in getFillPropertyNumberMasks: not found gives lErrno 1560 with a True result,
            ' and sMapNumberMask is left as passed in.
            If lErrno <> 0 Then
                Exit Function
            Else
                lErrno = 1560
                sErrdescr = getErrorTextFromResource(lErrno)
            End If

        End If

        getFillMapNumberMasks = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillMapNumberMasks", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    Public Function getFillCountyNameState( _
                                 ByVal iTaxYear As Integer, _
                                 ByRef sCountyName As String, _
                                 ByRef sState As String, _
                                 Optional ByRef lErrno As Integer = 0, _
                                 Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillCountyNameState = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' Uses the same query as getFillCountyName; field 1 of row 0 holds the state.
        If goTranConnect.tran.getCountyNameFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then

            sCountyName = sReturnArray(0, 0)
            ' Field 1 of row 0 is the state. The same query used by getFillCountyName supplies it,
            ' so both methods see the same row.
            sState = sReturnArray(1, 0)

        End If

        ' As in getFillCountyName, an error code from the query makes the result False even after
        ' the outputs are filled.
        If lErrno Then
            Exit Function
        End If

        getFillCountyNameState = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillCountyNameState", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function
    Public Function getTxfrMultipleDeededOwners( _
                                     ByVal iTaxYear As Integer, _
                                     Optional ByRef lErrno As Integer = 0, _
                                     Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getTxfrMultipleDeededOwners = False

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' Reads the flag from the database for the effective tax year. The in-memory
        ' txfrMultipleDeededOwners attribute is neither read nor changed.
        If Not goTranConnect.tran.getTxfrMultOwnersFromCountyParameter( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' True only when the stored flag is exactly "1". Both other values and failed lookups give
        ' False, and only lErrno tells them apart.
        If sReturnArray(0, 0) = "1" Then
            getTxfrMultipleDeededOwners = True
        End If

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getTxfrMultipleDeededOwners", _
                         msOBJECTNAME) = vbRetry Then

            Resume

        End If

    End Function
    Public Function getFillAppInterfaceType( _
                             ByVal iTaxYear As Integer, _
                             ByRef iAppInterfaceType As Integer, _
                             Optional ByRef lErrno As Integer = 0, _
                             Optional ByRef sErrdescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim iEffTaxYear As Integer
        Dim sReturnArray(,) As String

        getFillAppInterfaceType = False

        ' Here the calendar lookup runs before setContext, the reverse of the other getFill
        ' methods. Both must succeed before the query.
        If Not goCalendar.effTaxYearByTaxYear( _
                                iTaxYear, _
                                iEffTaxYear, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        If Not goTranConnect.setContext(False, lErrno, sErrdescr) Then
            Exit Function
        End If

        If Not goTranConnect.tran.getAppInterfaceType( _
                                iEffTaxYear, _
                                sReturnArray, _
                                lErrno, _
                                sErrdescr) Then
            Exit Function
        End If

        ' The string in field 0 of row 0 is assigned to the Integer implicitly. A non-numeric
        ' value raises an error, which goes to the handler and leaves the result False.
        iAppInterfaceType = sReturnArray(0, 0)

        getFillAppInterfaceType = True

        Exit Function

ErrorHandler:
        If validateError(moErrorHandler, _
                         lErrno, _
                         sErrdescr, _
                         "getFillAppInterfaceType", _
                         msOBJECTNAME) = vbRetry Then
            Resume
        End If

    End Function

End Class
