' Holds one transfer-to record: property identifiers and values, legal description, owner name,
' mailing address and location address. It moves that record to and from the data layer. Every
' value setter cuts strings to a fixed width and raises hasChanged when the value differs. persist
' then reads hasChanged, isNew and isDeleted to decide whether the row is retired, rewritten
' through update or created. getInfo reads every row for a transfer history through the global
' goTranConnect, and unPack turns each row into a new TransferTo in colTransferTo together with
' its deeded owner, lots, parties and multiple owners. Writes use the connection handed to
' persist, so persist must run before update can be called on its own.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
''' <summary>
''' The ProgId registers the class for COM clients under the name TransferTo_NET.TransferTo.
''' </summary>
<ProgId("TransferTo_NET.TransferTo")> _
Public Class TransferTo
    Implements IDisposable


    ''' <summary>
    ''' Set once Dispose(True) has run, so the reference cleanup happens only on the first call.
    ''' </summary>
    Private _disposed As Boolean = False
    ' local variable(s) to hold property value(s)
    Private mpropertyType As Integer 'local copy

    Private mpropertyNumber As String 'local copy

    Private mmapNumber As String 'local copy

    Private mdeededOwner As String 'local copy

    Private mtheDeededOwner As DeededOwner 'local copy

    Private mlandValue As Integer 'local copy

    Private mimprovementValue As Integer 'local copy

    Private mlegalDescription As String 'local copy

    Private mqtrQtrSec As String 'local copy

    Private mqtrSec As String 'local copy

    Private msec As String 'local copy

    Private mtownship As String 'local copy

    Private mrange As String 'local copy

    Private macres As Single 'local copy

    Private msubdivision As Integer 'local copy

    Private msubSection As String 'local copy

    Private mblock As String 'local copy

    Private mplat As String 'local copy

    Private mName As String 'local copy

    Private mfirstName As String 'local copy

    Private mmiddleInitial As String 'local copy

    Private mlastName As String 'local copy

    Private mnameSuffix As String 'local copy

    Private mbusiness As Integer 'local copy

    Private mstreetName As String 'local copy

    Private mstreetNumber As String 'local copy

    Private mstreetDirection As Integer 'local copy

    Private mstreetSuffix As Integer 'local copy

    Private mcity As String 'local copy

    Private mstate As Integer 'local copy

    Private mzipCode As String 'local copy

    Private mcountry As Integer 'local copy

    Private mattentionLine As String 'local copy

    Private mtransferToID As Integer 'local copy

    Private mtransferHistoryId As Integer 'local copy

    Private muserId As String 'local copy

    Private mchangeTimeStamp As Date 'local copy

    Private mtransferStatus As String 'local copy

    Private mownerOccupied As Integer 'local copy

    Private moldPropertyNumber As String 'local copy

    Private mlocStrSuffixDir As String 'local copy

    Private msecondaryAddress As String 'local copy

    Private mretired As String 'local copy

    Private mbIsNew As Boolean 'local copy

    Private mbIsDeleted As Boolean 'local copy

    Private mbHasChanged As Boolean 'local copy

    ''' <summary>
    ''' Lots loaded by getTransferToLotInfo. The constructor creates this collection empty, and
    ''' Dispose releases it.
    ''' </summary>
    Private mtheTransferToLot As Collection 'local copy

    ''' <summary>
    ''' Multiple owners loaded by getTransferToMOInfo. The constructor does not create this
    ''' collection, so it stays Nothing until that call succeeds.
    ''' </summary>
    Private mtheTransferToMultOwner As Collection 'local copy

    ''' <summary>
    ''' Parties loaded by getTransferToPartyInfo. Like the multiple-owner collection, it is Nothing
    ''' until that loader succeeds.
    ''' </summary>
    Private mtheTransferToParty As Collection 'local copy

    ''' <summary>
    ''' Filled by unPack with one TransferTo per row read by getInfo, keyed by transferToId as a
    ''' string. A repeated id makes Collection.Add raise an error, which ends unPack through its
    ''' error handler.
    ''' </summary>
    Private mcolTransferTo As Collection

    ''' <summary>
    ''' Snapshot taken at the start of persist, so resetSavedValues can put the flags and timestamp
    ''' back after persist has overwritten changeTimeStamp and then failed.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private mdtSaveChangeTimeStamp As Date

    Private mlocStrNo As String 'local copy

    Private mlocStrDir As String 'local copy

    Private mlocStrName As String 'local copy

    Private mlocStrSuffix As String 'local copy

    Private mlocCity As String 'local copy

    Private mlocState As String 'local copy

    Private mlocZipCode As String 'local copy

    Private mlocDescription As String 'local copy

    ''' <summary>
    ''' Object name passed to validateError, together with the method name, whenever an error is
    ''' reported.
    ''' </summary>
    Const msOBJECTNAME As String = "TransferTo"

    Private moErrorHandler As ErrorHandler
    ''' <summary>
    ''' Connection used for writes. Only persist sets it, so create, retire and update depend on
    ''' persist having run at least once on this object. Reads use the global goTranConnect instead.
    ''' </summary>
    Private moTranConnect As TranConnect

    ''' <summary>
    ''' Created by the constructor. create reads its propertyType and propertyId, not this object's
    ''' own propertyType field.
    ''' </summary>
    Private mtheRealProperty As RealProperty

    ''' <summary>
    ''' Reference property only; no method in this class reads or writes through it.
    ''' </summary>
    Private mtheTransferHistory As TransferHistory

    ''' <summary>
    ''' Supplies taxSetId to create. unPack fills it from column 39 of each row.
    ''' </summary>
    Private mtheTaxSet As TaxSet
    Private mpropertyClass As String 'local copy

    Private minstrumentType As String 'local copy

    ''' <summary>
    ''' Supplies recordingInfoId to create. unPack fills it from column 37.
    ''' </summary>
    Private mtheRecordingInfo As RecordingInfo
    Private mGroundRentAmount As Decimal
    Private mWard As String
    Private mSection As String

    ''' <summary>
    ''' Like every value property here, the setter raises hasChanged only when the new value
    ''' differs, and raising it also clears isDeleted.
    ''' </summary>
    Public Property GroundRentAmount() As Decimal
        Get
            GroundRentAmount = mGroundRentAmount
        End Get
        Set(ByVal Value As Decimal)
            If mGroundRentAmount <> Value Then
                Me.hasChanged = True
            End If
            mGroundRentAmount = Value
        End Set
    End Property

    Public Property Section() As String
        Get
            Section = mSection
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so setting "" on a
            ' field that was never set does not mark the object changed.
            If mSection <> Value Then
                Me.hasChanged = True
            End If
            mSection = Value
        End Set
    End Property

    Public Property Ward() As String
        Get
            Ward = mWard
        End Get
        Set(ByVal Value As String)
            If mWard <> Value Then
                Me.hasChanged = True
            End If
            mWard = Value
        End Set
    End Property

    Public Property propertyClass() As String
        Get
            propertyClass = mpropertyClass
        End Get
        Set(ByVal Value As String)
            If mpropertyClass <> Value Then
                Me.hasChanged = True
            End If
            mpropertyClass = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed through parseQuote by create. unPack fills it from column 55.
    ''' </summary>
    Public Property instrumentType() As String
        Get
            instrumentType = minstrumentType
        End Get
        Set(ByVal Value As String)
            If minstrumentType <> Value Then
                Me.hasChanged = True
            End If
            minstrumentType = Value
        End Set
    End Property

    ''' <summary>
    ''' The location address setters store the value on every call but flag a change only when it
    ''' differs. They apply no length limit, unlike the mailing address setters further down.
    ''' </summary>
    Public Property locStrSuffixDir() As String
        Get

            locStrSuffixDir = mlocStrSuffixDir

        End Get
        Set(ByVal Value As String)
            If Value <> mlocStrSuffixDir Then
                Me.hasChanged = True
            End If
            mlocStrSuffixDir = Value
        End Set
    End Property

    Public Property secondaryAddress() As String
        Get

            secondaryAddress = msecondaryAddress

        End Get
        Set(ByVal Value As String)
            If Value <> msecondaryAddress Then
                Me.hasChanged = True
            End If
            msecondaryAddress = Value
        End Set
    End Property

    Public Property oldPropertyNumber() As String
        Get

            oldPropertyNumber = moldPropertyNumber

        End Get
        Set(ByVal Value As String)
            If Value <> moldPropertyNumber Then
                Me.hasChanged = True
            End If
            moldPropertyNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored and compared without truncation. create passes it to the data layer without
    ''' parseQuote.
    ''' </summary>
    Public Property transferStatus() As String
        Get
            transferStatus = mtransferStatus
        End Get
        Set(ByVal Value As String)
            If Value <> mtransferStatus Then
                Me.hasChanged = True
            End If
            mtransferStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Reference properties such as this one replace the held object without touching hasChanged.
    ''' Swapping a related object or collection on its own therefore does not make persist write the
    ''' row.
    ''' </summary>
    Public Property theTransferToMultOwner() As Collection
        Get
            theTransferToMultOwner = mtheTransferToMultOwner
        End Get
        Set(ByVal Value As Collection)
            mtheTransferToMultOwner = Value
        End Set
    End Property

    Public Property theTransferToParty() As Collection
        Get
            theTransferToParty = mtheTransferToParty
        End Get
        Set(ByVal Value As Collection)
            mtheTransferToParty = Value
        End Set
    End Property

    ''' <summary>
    ''' An Integer flag. unPack converts its column with CShort, so a loaded value must fit in a
    ''' 16-bit range.
    ''' </summary>
    Public Property ownerOccupied() As Integer
        Get
            ownerOccupied = mownerOccupied
        End Get
        Set(ByVal Value As Integer)
            If Value <> mownerOccupied Then
                Me.hasChanged = True
            End If
            mownerOccupied = Value
        End Set
    End Property

    Public Property theTransferHistory() As TransferHistory
        Get
            theTransferHistory = mtheTransferHistory
        End Get
        Set(ByVal Value As TransferHistory)
            mtheTransferHistory = Value
        End Set
    End Property

    Public Property theRecordingInfo() As RecordingInfo
        Get
            theRecordingInfo = mtheRecordingInfo
        End Get
        Set(ByVal Value As RecordingInfo)
            mtheRecordingInfo = Value
        End Set
    End Property

    Public Property theRealProperty() As RealProperty
        Get
            theRealProperty = mtheRealProperty
        End Get
        Set(ByVal Value As RealProperty)
            mtheRealProperty = Value
        End Set
    End Property

    Public Property theTaxSet() As TaxSet
        Get
            theTaxSet = mtheTaxSet
        End Get
        Set(ByVal Value As TaxSet)
            mtheTaxSet = Value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets this to True. persist clears it after a successful save, and unPack
    ''' clears it for loaded rows. persist reads it to choose between create and retire or update.
    ''' </summary>
    Public Property isNew() As Boolean
        Get
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks the row for retirement by the next persist. Any later field change clears it again,
    ''' because the hasChanged setter resets it.
    ''' </summary>
    Public Property isDeleted() As Boolean
        Get
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    Public Property hasChanged() As Boolean
        Get
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            ' Only True clears isDeleted; False leaves it alone. That is why clone and
            ' resetSavedValues must set hasChanged before isDeleted, while persist and unPack can
            ' clear both flags in either order.
            If Value Then
                Me.isDeleted = False
            End If
            mbHasChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Does not raise hasChanged. persist sets it to the effective date just before any write.
    ''' </summary>
    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' persist also sets this without marking the object changed. create escapes it with
    ''' parseQuote.
    ''' </summary>
    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property

    Public Property retired() As String
        Get
            retired = mretired
        End Get
        Set(ByVal Value As String)
            ' Keeps only the first character, so "Yes" is stored as "Y". Len of Nothing is 0, so
            ' Nothing passes through unchanged.
            If Len(Value) > 1 Then
                Value = Mid(Value, 1, 1)
            End If
            If Value <> mretired Then
                Me.hasChanged = True
                mretired = Value
            End If
        End Set
    End Property

    Public Property DeededOwner() As String
        Get
            DeededOwner = mdeededOwner
        End Get
        Set(ByVal Value As String)
            ' The value is cut to 255 characters before the comparison. A 300-character value is
            ' stored as its first 255, and setting that same long value again does not count as a
            ' change.
            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If
            If Value <> mdeededOwner Then
                Me.hasChanged = True
                mdeededOwner = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Location street number, taken from column 43 by unPack. It is kept apart from the mailing
    ''' streetNumber, which is limited to 7 characters.
    ''' </summary>
    Public Property locStrNo() As String
        Get

            locStrNo = mlocStrNo

        End Get
        Set(ByVal Value As String)
            If Value <> mlocStrNo Then
                Me.hasChanged = True
            End If
            mlocStrNo = Value
        End Set
    End Property

    Public Property locStrDir() As String
        Get

            locStrDir = mlocStrDir

        End Get
        Set(ByVal Value As String)
            If Value <> mlocStrDir Then
                Me.hasChanged = True
            End If
            mlocStrDir = Value
        End Set
    End Property

    Public Property locStrName() As String
        Get

            locStrName = mlocStrName

        End Get
        Set(ByVal Value As String)
            If Value <> mlocStrName Then
                Me.hasChanged = True
            End If
            mlocStrName = Value
        End Set
    End Property

    Public Property locStrSuffix() As String
        Get

            locStrSuffix = mlocStrSuffix

        End Get
        Set(ByVal Value As String)
            If Value <> mlocStrSuffix Then
                Me.hasChanged = True
            End If
            mlocStrSuffix = Value
        End Set
    End Property

    Public Property locCity() As String
        Get

            locCity = mlocCity

        End Get
        Set(ByVal Value As String)
            If Value <> mlocCity Then
                Me.hasChanged = True
            End If
            mlocCity = Value
        End Set
    End Property

    Public Property locState() As String
        Get

            locState = mlocState

        End Get
        Set(ByVal Value As String)
            If Value <> mlocState Then
                Me.hasChanged = True
            End If
            mlocState = Value
        End Set
    End Property

    Public Property locZipCode() As String
        Get

            locZipCode = mlocZipCode

        End Get
        Set(ByVal Value As String)
            If Value <> mlocZipCode Then
                Me.hasChanged = True
            End If
            mlocZipCode = Value
        End Set
    End Property

    Public Property locDescription() As String
        Get

            locDescription = mlocDescription

        End Get
        Set(ByVal Value As String)
            If Value <> mlocDescription Then
                Me.hasChanged = True
            End If
            mlocDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Key that getInfo uses to fetch every row of one history. Changing it marks the object
    ''' changed like any other field.
    ''' </summary>
    Public Property transferHistoryId() As Integer
        Get
            transferHistoryId = mtransferHistoryId
        End Get
        Set(ByVal Value As Integer)
            If Value <> mtransferHistoryId Then
                Me.hasChanged = True
                mtransferHistoryId = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Identifies the row for retire and create, and is the key under which unPack adds the object
    ''' to colTransferTo.
    ''' </summary>
    Public Property transferToId() As Integer
        Get
            transferToId = mtransferToID
        End Get
        Set(ByVal Value As Integer)
            If Value <> mtransferToID Then
                Me.hasChanged = True
                mtransferToID = Value
            End If
        End Set
    End Property

    Public Property attentionLine() As String
        Get
            attentionLine = mattentionLine
        End Get
        Set(ByVal Value As String)
            ' Cut to 54 characters, the same width as name and lastName.
            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If
            If Value <> mattentionLine Then
                Me.hasChanged = True
                mattentionLine = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer codes such as this one are stored as given; the setter checks no range.
    ''' </summary>
    Public Property country() As Integer
        Get
            country = mcountry
        End Get
        Set(ByVal Value As Integer)
            If Value <> mcountry Then
                Me.hasChanged = True
                mcountry = Value
            End If
        End Set
    End Property

    Public Property zipCode() As String
        Get
            zipCode = mzipCode
        End Get
        Set(ByVal Value As String)
            ' Cut to 10 characters. Unlike city, create passes it to the data layer without
            ' parseQuote.
            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If
            If Value <> mzipCode Then
                Me.hasChanged = True
                mzipCode = Value
            End If
        End Set
    End Property

    Public Property state() As Integer
        Get
            state = mstate
        End Get
        Set(ByVal Value As Integer)
            If Value <> mstate Then
                Me.hasChanged = True
                mstate = Value
            End If
        End Set
    End Property

    Public Property city() As String
        Get
            city = mcity
        End Get
        Set(ByVal Value As String)
            ' A 25-character city is stored as its first 20 characters, and create escapes it with
            ' parseQuote.
            If Len(Value) > 20 Then
                Value = Mid(Value, 1, 20)
            End If
            If Value <> mcity Then
                Me.hasChanged = True
                mcity = Value
            End If
        End Set
    End Property

    Public Property streetSuffix() As Integer
        Get
            streetSuffix = mstreetSuffix
        End Get
        Set(ByVal Value As Integer)
            If Value <> mstreetSuffix Then
                Me.hasChanged = True
                mstreetSuffix = Value
            End If
        End Set
    End Property

    Public Property streetDirection() As Integer
        Get
            streetDirection = mstreetDirection
        End Get
        Set(ByVal Value As Integer)
            If Value <> mstreetDirection Then
                Me.hasChanged = True
                mstreetDirection = Value
            End If
        End Set
    End Property

    Public Property streetNumber() As String
        Get
            streetNumber = mstreetNumber
        End Get
        Set(ByVal Value As String)
            ' A street number of "12345678" is stored as "1234567".
            If Len(Value) > 7 Then
                Value = Mid(Value, 1, 7)
            End If
            If Value <> mstreetNumber Then
                Me.hasChanged = True
                mstreetNumber = Value
            End If
        End Set
    End Property

    Public Property streetName() As String
        Get
            streetName = mstreetName
        End Get
        Set(ByVal Value As String)

            ' Cut to 30 characters before the comparison, so two names that agree in their first
            ' 30 characters count as equal.
            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If
            If Value <> mstreetName Then
                Me.hasChanged = True
                mstreetName = Value
            End If

        End Set
    End Property

    Public Property Business() As Integer
        Get
            Business = mbusiness
        End Get
        Set(ByVal Value As Integer)
            If Value <> mbusiness Then
                Me.hasChanged = True
                mbusiness = Value
            End If
        End Set
    End Property

    Public Property nameSuffix() As String
        Get
            nameSuffix = mnameSuffix
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If
            If Value <> mnameSuffix Then
                Me.hasChanged = True
                mnameSuffix = Value
            End If
        End Set
    End Property

    Public Property lastName() As String
        Get
            lastName = mlastName
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If
            If Value <> mlastName Then
                Me.hasChanged = True
                mlastName = Value
            End If
        End Set
    End Property

    Public Property middleInitial() As String
        Get
            middleInitial = mmiddleInitial
        End Get
        Set(ByVal Value As String)
            ' Keeps only the first character, so "Lee" becomes "L".
            If Len(Value) > 1 Then
                Value = Mid(Value, 1, 1)
            End If
            If Value <> mmiddleInitial Then
                Me.hasChanged = True
                mmiddleInitial = Value
            End If
        End Set
    End Property

    Public Property name() As String
        Get

            name = mName

        End Get
        Set(ByVal Value As String)

            ' Cut to 54 characters. This field is separate from firstName and lastName, and each
            ' is set and stored on its own.
            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If
            If Value <> mName Then
                Me.hasChanged = True
                mName = Value
            End If

        End Set
    End Property

    Public Property firstName() As String
        Get
            firstName = mfirstName
        End Get
        Set(ByVal Value As String)
            ' Cut to 20 characters, less than the 54 allowed for lastName.
            If Len(Value) > 20 Then
                Value = Mid(Value, 1, 20)
            End If
            If Value <> mfirstName Then
                Me.hasChanged = True
                mfirstName = Value
            End If
        End Set
    End Property

    Public Property plat() As String
        Get
            plat = mplat
        End Get
        Set(ByVal Value As String)
            ' Cut to 6 characters. create passes plat, block and subSection without parseQuote.
            If Len(Value) > 6 Then
                Value = Mid(Value, 1, 6)
            End If
            If Value <> mplat Then
                Me.hasChanged = True
                mplat = Value
            End If
        End Set
    End Property

    Public Property block() As String
        Get
            block = mblock
        End Get
        Set(ByVal Value As String)
            ' Cut to 4 characters, the same width as subSection.
            If Len(Value) > 4 Then
                Value = Mid(Value, 1, 4)
            End If
            If Value <> mblock Then
                Me.hasChanged = True
                mblock = Value
            End If
        End Set
    End Property

    Public Property subSection() As String
        Get
            subSection = msubSection
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 4 Then
                Value = Mid(Value, 1, 4)
            End If
            If Value <> msubSection Then
                Me.hasChanged = True
                msubSection = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' unPack fills this with CShort, so values outside -32768 to 32767 raise an overflow there.
    ''' </summary>
    Public Property subdivision() As Integer
        Get
            subdivision = msubdivision
        End Get
        Set(ByVal Value As Integer)
            If Value <> msubdivision Then
                Me.hasChanged = True
                msubdivision = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single values compare exactly, so a value that differs only in its last binary digit still
    ''' counts as a change.
    ''' </summary>
    Public Property acres() As Single
        Get
            acres = macres
        End Get
        Set(ByVal Value As Single)
            If Value <> macres Then
                Me.hasChanged = True
                macres = Value
            End If
        End Set
    End Property

    Public Property range() As String
        Get
            range = mrange
        End Get
        Set(ByVal Value As String)
            ' range, township and sec are each cut to 3 characters, so "1234" is stored as "123".
            If Len(Value) > 3 Then
                Value = Mid(Value, 1, 3)
            End If
            If Value <> mrange Then
                Me.hasChanged = True
                mrange = Value
            End If
        End Set
    End Property

    Public Property township() As String
        Get
            township = mtownship
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 3 Then
                Value = Mid(Value, 1, 3)
            End If
            If Value <> mtownship Then
                Me.hasChanged = True
                mtownship = Value
            End If
        End Set
    End Property

    Public Property sec() As String
        Get
            sec = msec
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 3 Then
                Value = Mid(Value, 1, 3)
            End If
            If Value <> msec Then
                Me.hasChanged = True
                msec = Value
            End If
        End Set
    End Property

    Public Property qtrSec() As String
        Get
            qtrSec = mqtrSec
        End Get
        Set(ByVal Value As String)
            ' qtrSec and qtrQtrSec are each cut to 2 characters.
            If Len(Value) > 2 Then
                Value = Mid(Value, 1, 2)
            End If
            If Value <> mqtrSec Then
                Me.hasChanged = True
                mqtrSec = Value
            End If
        End Set
    End Property

    Public Property qtrQtrSec() As String
        Get
            qtrQtrSec = mqtrQtrSec
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 2 Then
                Value = Mid(Value, 1, 2)
            End If
            If Value <> mqtrQtrSec Then
                Me.hasChanged = True
                mqtrQtrSec = Value
            End If
        End Set
    End Property

    Public Property legalDescription() As String
        Get
            legalDescription = mlegalDescription
        End Get
        Set(ByVal Value As String)
            ' Cut to 4000 characters. create escapes the stored text with parseQuote.
            If Len(Value) > 4000 Then
                Value = Mid(Value, 1, 4000)
            End If
            If Value <> mlegalDescription Then
                Me.hasChanged = True
                mlegalDescription = Value
            End If
        End Set
    End Property

    Public Property improvementValue() As Integer
        Get
            improvementValue = mimprovementValue
        End Get
        Set(ByVal Value As Integer)
            If Value <> mimprovementValue Then
                Me.hasChanged = True
                mimprovementValue = Value
            End If
        End Set
    End Property

    Public Property landValue() As Integer
        Get
            landValue = mlandValue
        End Get
        Set(ByVal Value As Integer)
            If Value <> mlandValue Then
                Me.hasChanged = True
                mlandValue = Value
            End If
        End Set
    End Property

    Public Property mapNumber() As String
        Get
            mapNumber = mmapNumber
        End Get
        Set(ByVal Value As String)
            ' Cut to 30 characters, while propertyNumber allows 25.
            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If
            If Value <> mmapNumber Then
                Me.hasChanged = True
                mmapNumber = Value
            End If
        End Set
    End Property

    Public Property propertyNumber() As String
        Get
            propertyNumber = mpropertyNumber
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If
            If Value <> mpropertyNumber Then
                Me.hasChanged = True
                mpropertyNumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' unPack fills this field and clone copies it, but create writes the property type taken from
    ''' theRealProperty.
    ''' </summary>
    Public Property propertyType() As Integer
        Get
            propertyType = mpropertyType
        End Get
        Set(ByVal Value As Integer)
            If Value <> mpropertyType Then
                Me.hasChanged = True
                mpropertyType = Value
            End If
        End Set
    End Property

    Public Property theDeededOwner() As DeededOwner
        Get
            theDeededOwner = mtheDeededOwner
        End Get
        Set(ByVal Value As DeededOwner)
            mtheDeededOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the rows loaded by getInfo, not this object's own data. The constructor creates it
    ''' empty.
    ''' </summary>
    Public Property colTransferTo() As Collection
        Get
            colTransferTo = mcolTransferTo
        End Get
        Set(ByVal Value As Collection)
            mcolTransferTo = Value
        End Set
    End Property

    Public Property theTransferToLot() As Collection
        Get
            theTransferToLot = mtheTransferToLot

        End Get
        Set(ByVal Value As Collection)
            mtheTransferToLot = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies the scalar fields into a new TransferTo through its setters, so each value passes
    ''' through the same truncation again. The related objects and collections are not copied. The
    ''' clone holds the new empty ones its own constructor creates, and none of the location fields
    ''' except locStrSuffixDir is copied.
    ''' </summary>
    Public Function clone(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As TransferTo
        On Error GoTo ErrorHandler

        Dim voTransferTo As TransferTo

        voTransferTo = New TransferTo
        With voTransferTo

            .acres = acres
            .attentionLine = attentionLine
            .block = block
            .Business = Business
            .city = city
            .country = country
            .improvementValue = improvementValue
            .landValue = landValue
            .lastName = lastName
            .legalDescription = legalDescription
            .mapNumber = mapNumber
            .middleInitial = middleInitial
            .name = name
            .firstName = firstName
            .nameSuffix = nameSuffix
            ' Me is written out here only to reach the property rather than the DeededOwner type.
            ' The other lines reach this object's properties implicitly.
            .DeededOwner = Me.DeededOwner
            .plat = plat
            .propertyNumber = propertyNumber
            .propertyType = propertyType
            .qtrQtrSec = qtrQtrSec
            .qtrSec = qtrSec
            .range = range
            .sec = sec
            .state = state
            .streetDirection = streetDirection
            .streetName = streetName
            .streetNumber = streetNumber
            .streetSuffix = streetSuffix
            .subdivision = subdivision
            .subSection = subSection
            .township = township
            .transferHistoryId = transferHistoryId
            .transferToId = transferToId
            .zipCode = zipCode
            .userId = userId
            .changeTimeStamp = changeTimeStamp
            .ownerOccupied = ownerOccupied
            .transferStatus = transferStatus
            .locStrSuffixDir = locStrSuffixDir
            .secondaryAddress = secondaryAddress
            .oldPropertyNumber = oldPropertyNumber

            .propertyClass = propertyClass
            .instrumentType = instrumentType
            .GroundRentAmount = GroundRentAmount
            .Ward = Ward
            .Section = Section
            .retired = retired
            ' The flags are copied after every field because each field setter marks the new
            ' object changed, and copying them last overwrites that. isDeleted comes after
            ' hasChanged, whose setter clears it.
            .isNew = isNew
            .hasChanged = hasChanged
            .isDeleted = isDeleted

        End With
        ' The return value keeps the reference, so clearing the local afterwards does not affect
        ' the caller.
        clone = voTransferTo
        voTransferTo = Nothing
        Exit Function
ErrorHandler:
        ' No return value was assigned on this path, so clone returns Nothing after the error is
        ' reported.
        validateError(moErrorHandler, lErrno, sErrdescr, "clone", msOBJECTNAME)
        voTransferTo = Nothing
    End Function

    ''' <summary>
    ''' Inserts this object as one row through moTranConnect, which persist must set first.
    ''' Free-text strings go through parseQuote, while short codes such as mqtrQtrSec, mblock,
    ''' mzipCode and mtransferStatus are passed as stored. The ids of the real property, recording
    ''' info, tax set and deeded owner come from the related objects, which must hold them before
    ''' saving.
    ''' </summary>
    Private Function create(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        create = False


        ' Returns False when insertTransferTo reports failure, leaving lErrno and sErrdescr as
        ' that call filled them.
        If (moTranConnect.tran.insertTransferTo(mtransferToID, parseQuote(mretired), mtheRealProperty.propertyType, parseQuote(mpropertyNumber), parseQuote(mmapNumber), parseQuote(mdeededOwner), mlandValue, mimprovementValue, parseQuote(mlegalDescription), macres, mqtrQtrSec, mqtrSec, msec, parseQuote(mtownship), parseQuote(mrange), msubdivision, msubSection, mblock, mplat, parseQuote(mName), parseQuote(mfirstName), parseQuote(mmiddleInitial), parseQuote(mlastName), parseQuote(mnameSuffix), mbusiness, parseQuote(mstreetName), parseQuote(mstreetNumber), mstreetDirection, mstreetSuffix, parseQuote(mcity), mstate, mzipCode, mcountry, parseQuote(mattentionLine), parseQuote(muserId), mchangeTimeStamp, mtheRealProperty.propertyId, mtheRecordingInfo.recordingInfoId, mtransferHistoryId, mtheTaxSet.taxSetId, mownerOccupied, mtransferStatus, mtheDeededOwner.deededOwnerId, parseQuote(mlocStrNo), parseQuote(mlocStrDir), parseQuote(mlocStrName), parseQuote(mlocStrSuffix), parseQuote(mlocCity), parseQuote(mlocState), parseQuote(mlocZipCode), parseQuote(mlocDescription), parseQuote(mlocStrSuffixDir), parseQuote(msecondaryAddress), moldPropertyNumber, parseQuote(mpropertyClass), parseQuote(minstrumentType), mGroundRentAmount, Ward, Section, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        create = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "create", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Removes the row identified by mtransferToID. persist calls it for deleted rows, and update
    ''' calls it as the first of its two steps.
    ''' </summary>
    Private Function retire(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        retire = False


        If (moTranConnect.tran.deleteTransferTo(mtransferToID, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        retire = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "retire", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads every row for mtransferHistoryId into colTransferTo through the global connection,
    ''' without changing this object's own fields. The declared return type is Object, but the value
    ''' is always a Boolean.
    ''' </summary>
    Public Function getInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Object
        On Error GoTo ErrorHandler

        getInfo = False

        Dim saData(,) As String


        With goTranConnect
            ' setContext is called with False before reading, as in the other read methods.
            .setContext(False)
        End With

        ' When getAllTransferTo returns False, unPack is skipped and getInfo still returns True.
        ' Only lErrno and sErrdescr show that the read failed.
        If (goTranConnect.tran.getAllTransferTo(mtransferHistoryId, saData, lErrno, sErrdescr) = True) Then
            If unPack(saData, lErrno, sErrdescr) = False Then
                Exit Function
            End If
        End If

        getInfo = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Saves this object through oTranConnect according to its flags. dtEffDate and sUserId are
    ''' stamped on the object only when one of the three writes is chosen.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        persist = False


        ' The flags and timestamp are captured before anything changes, so resetSavedValues can
        ' undo a failed save.
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp

        ' Kept after the call, so update and the private writers use this connection until persist
        ' is called again.
        moTranConnect = oTranConnect

        ' The branches are checked in order: an existing row marked deleted is retired; an
        ' existing changed row is rewritten by update; a new row that is not deleted is created.
        ' With isNew and isDeleted both True, or with isNew and hasChanged both False, nothing is
        ' written and persist still returns True.
        If isDeleted And Not isNew Then
            ' The timestamp and user are set even here, though retire sends only the id.
            Me.changeTimeStamp = dtEffDate
            Me.userId = sUserId
            If (retire(lErrno, sErrdescr) = False) Then
                Exit Function
            End If

        ElseIf Not isNew And hasChanged Then
            Me.changeTimeStamp = dtEffDate
            Me.userId = sUserId
            If (update(lErrno, sErrdescr) = False) Then
                Exit Function
            End If
        ElseIf isNew And Not isDeleted Then
            Me.changeTimeStamp = dtEffDate
            Me.userId = sUserId
            If (create(lErrno, sErrdescr) = False) Then
                Exit Function
            End If
        End If

        ' Reached only when the chosen write succeeded or no write was needed. A failed write
        ' exits earlier, leaving the flags as they were but changeTimeStamp and userId already
        ' overwritten.
        persist = True
        Me.isNew = False
        Me.isDeleted = False
        Me.hasChanged = False


        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "persist", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Builds one TransferTo per row of sData, which is indexed as sData(column, row), and adds
    ''' each to this object's colTransferTo. String cells are assigned to Integer, Single, Decimal
    ''' and Date properties through Option Strict Off implicit conversion. A cell that does not
    ''' convert raises an error and ends the whole unpack, with the earlier rows already added.
    ''' </summary>
    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        unPack = False

        Dim l As Integer
        Dim voTransferTo As TransferTo

        ' Rows are the second dimension, so the bounds are taken on dimension 2.
        For l = LBound(sData, 2) To UBound(sData, 2)

            voTransferTo = New TransferTo
            With voTransferTo

                ' Column 0 holds the transferToId. Columns 36, 37 and 39 hold the ids of the
                ' related objects, which already exist because the constructor creates them, and
                ' column 2 the property type that create writes from theRealProperty.
                .transferToId = sData(0, l)
                .theRealProperty.propertyId = sData(36, l)
                .theRecordingInfo.recordingInfoId = sData(37, l)
                .theTaxSet.taxSetId = sData(39, l)
                ' CShort raises an overflow for values outside -32768 to 32767 and an error for an
                ' empty or non-numeric cell.
                .theRealProperty.propertyType = CShort(sData(2, l))

                ' The same column feeds both property types, so the object's own field and
                ' theRealProperty agree after loading.
                .propertyType = CShort(sData(2, l))
                .propertyNumber = sData(3, l)
                .mapNumber = sData(4, l)
                .DeededOwner = sData(5, l)
                .landValue = sData(6, l)
                .improvementValue = sData(7, l)
                .legalDescription = sData(8, l)
                .qtrQtrSec = sData(10, l)
                .qtrSec = sData(11, l)
                .sec = sData(12, l)
                .township = sData(13, l)
                .range = sData(14, l)
                ' acres comes from column 9 although it is set after columns 10 to 14. Each setter
                ' is independent, so the order of these lines does not matter.
                .acres = sData(9, l)
                .subdivision = CShort(sData(15, l))
                .subSection = sData(16, l)
                .block = sData(17, l)
                .plat = sData(18, l)
                .name = sData(19, l)
                .firstName = sData(20, l)
                .middleInitial = sData(21, l)
                .lastName = sData(22, l)
                .nameSuffix = sData(23, l)
                .Business = CShort(sData(24, l))
                .streetName = sData(25, l)
                .streetNumber = sData(26, l)
                .streetDirection = sData(27, l)
                .streetSuffix = sData(28, l)
                .city = sData(29, l)
                .state = sData(30, l)
                .zipCode = sData(31, l)
                .country = sData(32, l)
                .attentionLine = sData(33, l)

                ' changeTimeStamp in column 35 is converted from the string form of a date and is
                ' overwritten by persist when this row is saved again.
                .transferHistoryId = sData(38, l)
                .userId = sData(34, l)
                .changeTimeStamp = sData(35, l)
                ' Column 1 passes through the retired setter, so only its first character is kept.
                .retired = sData(1, l)
                .ownerOccupied = CShort(sData(40, l))
                .transferStatus = sData(41, l)

                .locStrNo = sData(43, l)
                .locStrDir = sData(44, l)
                .locStrName = sData(45, l)
                .locStrSuffix = sData(46, l)
                .locCity = sData(47, l)
                .locState = sData(48, l)
                .locZipCode = sData(49, l)
                .locDescription = sData(50, l)
                .locStrSuffixDir = sData(51, l)
                .secondaryAddress = sData(52, l)
                .oldPropertyNumber = sData(53, l)

                .propertyClass = sData(54, l)
                .instrumentType = sData(55, l)
                .GroundRentAmount = sData(56, l)
                .Ward = sData(57, l)
                .Section = sData(58, l)

                ' Every setter above raised hasChanged. These three lines make the loaded object
                ' read as stored and unchanged.
                .isNew = False
                .isDeleted = False
                .hasChanged = False

            End With

            ' A new DeededOwner replaces the one from the constructor and is loaded as of the
            ' current time, using the id in column 42.
            voTransferTo.theDeededOwner = New DeededOwner
            With voTransferTo.theDeededOwner
                .deededOwnerId = sData(42, l)
                ' A False result is tolerated while lErrno is still 0, and the row is kept. Only a
                ' reported error number stops the unpack. The lot, party and multiple-owner loads
                ' below follow the same rule.
                If (.getInfo(goOSInfo.getCurrentTimeStamp(), lErrno, sErrdescr) = False) Then
                    If lErrno <> 0 Then
                        Exit Function
                    End If
                End If
                ' The child loaders sit inside the With block only by placement. They act on
                ' voTransferTo, whose fields are already filled, and each passes it as
                ' theTransferTo.
                If voTransferTo.getTransferToLotInfo(lErrno, sErrdescr) = False Then
                    If lErrno <> 0 Then
                        Exit Function
                    End If
                End If
                If voTransferTo.getTransferToPartyInfo(lErrno, sErrdescr) = False Then
                    If lErrno <> 0 Then
                        Exit Function
                    End If
                End If
                If voTransferTo.getTransferToMOInfo(lErrno, sErrdescr) = False Then
                    If (lErrno <> 0) Then
                        Exit Function
                    End If
                End If

            End With


            ' Added only after its children are loaded. The Integer id becomes the string key
            ' Collection requires, so unpacking the same rows into the same object twice raises a
            ' duplicate-key error.
            mcolTransferTo.Add(voTransferTo, voTransferTo.transferToId)

        Next l

        unPack = True

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "unPack", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads the parties by giving a TransferToParty helper a back-reference to Me and taking its
    ''' collection when getInfo succeeds. On failure mtheTransferToParty keeps its previous value,
    ''' which is Nothing if it was never loaded.
    ''' </summary>
    Public Function getTransferToPartyInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        getTransferToPartyInfo = False

        Dim voTransferToParty As TransferToParty
        voTransferToParty = New TransferToParty
        voTransferToParty.theTransferTo = Me
        If voTransferToParty.getInfo(lErrno, sErrdescr) = False Then
            Exit Function
        Else
            mtheTransferToParty = voTransferToParty.colTransferToParty
            getTransferToPartyInfo = True
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "getTransferToPartyInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Same pattern as the party loader, for multiple owners. On failure mtheTransferToMultOwner
    ''' keeps its earlier value.
    ''' </summary>
    Public Function getTransferToMOInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        getTransferToMOInfo = False

        Dim voTransferToMultOwner As TransferToMultOwner
        voTransferToMultOwner = New TransferToMultOwner
        voTransferToMultOwner.theTransferTo = Me
        If voTransferToMultOwner.getInfo(lErrno, sErrdescr) = False Then
            Exit Function
        Else
            mtheTransferToMultOwner = voTransferToMultOwner.colTransferToMultOwner
            getTransferToMOInfo = True
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "getTransferToMOInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Same pattern for lots, except that getInfo's result is passed through CBool before the
    ''' comparison. On failure the collection from the constructor, or the last one loaded, remains.
    ''' </summary>
    Public Function getTransferToLotInfo(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        getTransferToLotInfo = False

        Dim voTransferToLot As TransferToLot
        voTransferToLot = New TransferToLot
        voTransferToLot.theTransferTo = Me
        If CBool(voTransferToLot.getInfo(lErrno, sErrdescr)) = False Then
            Exit Function
        Else
            mtheTransferToLot = voTransferToLot.colTransferToLot
            getTransferToLotInfo = True
        End If

        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "getTransferToLotInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Returns through sPropertyNumber the property number for lTransferHistoryId, taking only the
    ''' first cell of the result. It does not read or change this object's fields.
    ''' </summary>
    Public Function getTransferToProperty(ByVal lTransferHistoryId As Integer, ByRef sPropertyNumber As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim saData(,) As String


        With goTranConnect
            .setContext(False)
        End With

        If (goTranConnect.tran.getTransferToProperty(lTransferHistoryId, saData, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        ' An empty or unallocated result makes this index raise. The handler then reports the
        ' error, and the function keeps its default False.
        sPropertyNumber = saData(0, 0)

        getTransferToProperty = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "getTransferToProperty", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Puts back the flags and timestamp captured by the last persist, for use after persist has
    ''' failed. Called before any persist, it sets all three flags to False and changeTimeStamp to
    ''' the default Date.
    ''' </summary>
    Public Function resetSavedValues(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        resetSavedValues = False

        isNew = mbSaveIsNew
        ' hasChanged is restored before isDeleted, as its setter clears isDeleted. userId is not
        ' restored and keeps the value persist gave it.
        hasChanged = mbSaveHasChanged
        isDeleted = mbSaveIsDeleted
        changeTimeStamp = mdtSaveChangeTimeStamp

        resetSavedValues = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "resetSavedValues", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' A new object starts as isNew, so its first persist creates it. The related objects exist
    ''' from the start so create and unPack can read and set their ids.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.isNew = True
        mcolTransferTo = New Collection
        mtheTransferToLot = New Collection
        mtheRealProperty = New RealProperty
        mtheTaxSet = New TaxSet
        mtheRecordingInfo = New RecordingInfo
        mtheDeededOwner = New DeededOwner

    End Sub

    ''' <summary>
    ''' Runs the managed cleanup and tells the garbage collector that no finalizer call is needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Only the lot collection reference is released; the other references stay until the object is
    ''' collected. Calls after the first do nothing.
    ''' </summary>
    Private Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' Other managed objects references should be set to null and disposed of here.
            If Not _disposed Then
                mtheTransferToLot = Nothing
            End If
            _disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the row as retire followed by create, and AndAlso stops before create when retire
    ''' fails. It relies on moTranConnect from an earlier persist. It neither stamps the time or
    ''' user nor clears the flags; persist does both around it.
    ''' </summary>
    Public Function update(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        ' The data layer has no update of a transfer-to row: it is deleted and inserted again under
        ' the same id, which keeps its lots, parties and owners linked.
        update = retire(lErrno, sErrdescr) AndAlso create(lErrno, sErrdescr)
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "update", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Asks the data layer how many pending transfer-to rows exist for sPropertyNumber. It returns
    ''' True when the first cell is not zero.
    ''' </summary>
    Public Function doesPropertyHavePendingTransfers(ByRef sPropertyNumber As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        doesPropertyHavePendingTransfers = False

        Dim saPendingTransfers(,) As String

        ' Unlike getInfo, this method stops here when setContext fails.
        If (goTranConnect.setContext(False, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        If (goTranConnect.tran.countPendingTransferToByPropertyNumber(saPendingTransfers, sPropertyNumber, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        ' The string cell is compared with the number 0 under Option Strict Off, so "0" gives
        ' False and "2" gives True. A non-numeric cell raises an error, and the handler leaves the
        ' result False.
        If saPendingTransfers(0, 0) = 0 Then
            Exit Function
        End If

        doesPropertyHavePendingTransfers = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "doesPropertyHavePendingTransfers", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Runs the same count query as doesPropertyHavePendingTransfers and returns the same answer
    ''' for the same property number.
    ''' </summary>
    Public Function doesPropertyHavePendingTransfersTickets(ByRef sPropertyNumber As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        doesPropertyHavePendingTransfersTickets = False

        Dim saPendingTransfers(,) As String

        If (goTranConnect.setContext(False, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        If (goTranConnect.tran.countPendingTransferToByPropertyNumber(saPendingTransfers, sPropertyNumber, lErrno, sErrdescr) = False) Then
            Exit Function
        End If

        ' Same conversion rule as the other pending check: a count of "0" returns False.
        If saPendingTransfers(0, 0) = 0 Then
            Exit Function
        End If

        doesPropertyHavePendingTransfersTickets = True
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrno, sErrdescr, "doesPropertyHavePendingTransfersTickets", msOBJECTNAME)
    End Function


End Class
