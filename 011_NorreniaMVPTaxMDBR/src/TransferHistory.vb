' Keeps one transfer history record in tracked fields, loads such records from the data layer and
' writes them back. Setters that see a new value raise hasChanged, which also clears isDeleted.
' persist reads isNew, isDeleted and hasChanged to choose retire, update or create, clears them on
' success, and keeps a copy that resetSavedValues restores. The lookup functions fetch a
' two-dimensional string array through goTranConnect.tran and pass it to unPack, which builds a
' fresh instance per record, loads its from, to and note children, and adds it to
' colTransferHistory keyed by id. clone copies fields and children into a new instance.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.TR
Imports System.Runtime.InteropServices
''' <summary>
''' The ProgId attribute gives COM clients the name under which this class can be created
''' late-bound. Each public value property follows the same scheme: compare with the stored field,
''' raise hasChanged on a difference, store. The three state flags and the snapshot fields then
''' decide what persist sends to the database.
''' </summary>
<ProgId("TransferHistory_NET.TransferHistory")> Public Class TransferHistory
    Implements IDisposable

    ''' <summary>
    ''' Set once the Disposing path has run, so a second Dispose call skips the child loop.
    ''' </summary>
    Private _disposed As Boolean = False
    ''' <summary>
    ''' Key of the record: unPack and clone use its string form as the collection key, the child and
    ''' note lookups filter on it, and create treats zero as "no id yet" and draws a random one.
    ''' </summary>
    Private mtransferHistoryId As Integer
    Private mtransferNumber As Integer
    Private mtransferDate As Date
    Private mtransferType As Integer
    Private minstrumentNumber As String
    Private minstrumentType As Integer
    Private minstrumentDate As Date
    Private mrecordedDate As Date
    Private mrecordedBookType As Integer
    Private mrecordedBook As String
    Private mrecordedPage As String
    Private miInitials As Integer
    Private msLiber As String
    Private msFolio As String
    ''' <summary>
    ''' Char fields start as Chr(0) until a setter or unPack assigns them.
    ''' </summary>
    Private mSDAT As Char
    Private miChangeSheetNumber As Integer
    Private mDecImprovementValue As Decimal
    Private miReferanceNumber As Integer
    Private miConditionOfSale As Integer
    Private mArmsLengthSale As Char
    Private mConveyanceType As Char
    Private mTitleHeldAs As Char
    Private mGroundRentOnly As Char
    Private mCalculateTaxUsing As Char
    Private mDecConsiderationAmount As Decimal
    Private mBalanceMortgageAmount As Decimal
    Private miConveyanceCode As Integer
    Private miPaymentType As Integer
    Private mDecComputedTax As Decimal
    Private mDecOverRideTaxAmount As Decimal
    Private mDecGroundRentAmount As Decimal
    Private miConveyanceCodeOverRide As Integer
    Private muserId As String
    Private mchangeTimeStamp As Date
    ''' <summary>
    ''' Declared Object but always stored through CDec in the setter; until first set it holds
    ''' Nothing, which the getter's CDec turns into 0.
    ''' </summary>
    Private msalesAmount As Object
    Private massumedLoanAmount As Object
    Private mpersonalPropertyamount As Object
    Private mexemptCode As Integer
    Private mbuildingsOnLand As Integer
    Private mgift As Integer
    Private mlandContract As Integer
    Private mleasedFee As Integer
    Private mleasehold As Integer
    Private mlifeEstate As Integer
    Private mmineralRightsReserved As Integer
    Private mother As Integer
    Private mpartInterestTransferred As Integer
    Private mgrantorIsMortgagee As Integer
    Private mgrantorIsRelative As Integer
    Private mtrade As Integer
    Private msaleValid As Integer
    Private msalesSource As Integer
    Private mmultiPropertySale As Integer
    Private mnumberOfPropertiesInSale As Integer
    ''' <summary>
    ''' Starts at a fixed date rather than the Date default, so a record never given a fee date
    ''' still carries that value into create's insert; assigning the same date later does not raise
    ''' hasChanged.
    ''' </summary>
    Private mfeeDate As Date = CDate("1/1/1977")
    Private mconveyanceNumber As String
    Private mdeedNumber As String
    Private mtransferFee As Decimal
    Private mconveyanceFee As Decimal
    Private mpermissiveFee As Decimal
    Private mamountPaid As Decimal
    Private mtransferStatus As String
    Private mformIndex As Integer
    Private mnumNewPlatProps As Integer
    Private mincPropertyNumber As String
    Private mstartingPlatNumber As String
    Private mlotDefault As Integer
    Private msubDefault As Integer
    Private mchgPropertyNumber As String
    Private mtransferTaxYear As Integer
    Private mreceiptDetailID As Integer
    Private mreceiptNumber As String
    Private mpropertyType As Integer
    ''' <summary>
    ''' Only held and handed back; nothing in this class reads it, and clone does not copy it to the
    ''' new instance.
    ''' </summary>
    Private mtheTransferSystem As TransferSystem
    ''' <summary>
    ''' Dirty flag read by persist to pick the update path; setting it to True also clears
    ''' mbIsDeleted through the property.
    ''' </summary>
    Private mbHasChanged As Boolean
    ''' <summary>
    ''' True from the constructor until a successful persist or unPack clears it; marks a record
    ''' that has no row yet.
    ''' </summary>
    Private mbIsNew As Boolean
    Private mbIsDeleted As Boolean
    ''' <summary>
    ''' The from and to collections start empty; getTransferFromInfo and getTransferToInfo replace
    ''' them with the collections their helper objects loaded.
    ''' </summary>
    Private mtheTransferFrom As New Collection
    ''' <summary>
    ''' Unlike its neighbours this one is not created with New, so it stays Nothing until
    ''' getNoteInfo or the setter assigns it.
    ''' </summary>
    Private mtheTransferNote As Collection
    Private mtheTransferTo As New Collection
    ''' <summary>
    ''' Receives every record unPack builds, keyed by the id as a string; the lookup functions fill
    ''' this rather than Me's own fields.
    ''' </summary>
    Private mcolTransferHistory As New Collection
    ''' <summary>
    ''' Snapshot of the flags and timestamp taken at the start of each persist call, so a caller can
    ''' roll back with resetSavedValues after a failed save.
    ''' </summary>
    Private mbSaveIsNew As Boolean
    Private mbSaveIsDeleted As Boolean
    Private mbSaveHasChanged As Boolean
    Private dtSaveChangeTimeStamp As Date
    ''' <summary>
    ''' Used as the routine owner in error reports, as the note objectType in getNoteInfo, and as
    ''' the class name in isIdAvailable's id count query.
    ''' </summary>
    Private Const msOBJECTNAME As String = "TransferHistory"
    ''' <summary>
    ''' Handed to validateError in every error handler of this class.
    ''' </summary>
    Private moErrorHandler As Norrenia.MVPTax.MD.CS.ErrorHandler
    ''' <summary>
    ''' Set only by persist and read by create and retire; update goes through those two, so it
    ''' relies on an earlier persist having set this connection.
    ''' </summary>
    Private moTranConnect As Norrenia.MVPTax.MD.CS.TranConnect
    ''' <summary>
    ''' Plain reference property with no change tracking; replacing the notes does not mark the
    ''' record dirty.
    ''' </summary>
    Public Property theTransferNote() As Collection
        Get

            theTransferNote = mtheTransferNote

        End Get
        Set(ByVal Value As Collection)

            mtheTransferNote = Value

        End Set
    End Property
    Public Property receiptDetailID() As Integer
        Get

            receiptDetailID = mreceiptDetailID

        End Get
        Set(ByVal Value As Integer)
            ' The flag is raised before the store, so the comparison sees the old value; assigning
            ' the same value leaves hasChanged as it was.
            If Value <> mreceiptDetailID Then
                hasChanged = True
            End If
            mreceiptDetailID = Value

        End Set
    End Property
    Public Property receiptNumber() As String
        Get

            receiptNumber = mreceiptNumber

        End Get
        Set(ByVal Value As String)
            ' With Option Strict Off the String comparison treats Nothing as an empty string, so
            ' assigning "" to a field still holding Nothing does not raise hasChanged.
            If Value <> mreceiptNumber Then
                hasChanged = True
            End If
            mreceiptNumber = Value

        End Set
    End Property
    Public Property propertyType() As Integer
        Get

            propertyType = mpropertyType

        End Get
        Set(ByVal Value As Integer)
            If Value <> mpropertyType Then
                hasChanged = True
            End If
            mpropertyType = Value

        End Set
    End Property

    Public Property transferTaxYear() As Integer
        Get

            transferTaxYear = mtransferTaxYear

        End Get
        Set(ByVal Value As Integer)
            ' Same test written with the operands swapped; the result is identical.
            If mtransferTaxYear <> Value Then
                hasChanged = True
            End If
            mtransferTaxYear = Value

        End Set
    End Property
    Public Property chgPropertyNumber() As String
        Get
            chgPropertyNumber = mchgPropertyNumber
        End Get
        Set(ByVal Value As String)
            If Value <> mchgPropertyNumber Then
                hasChanged = True
            End If
            mchgPropertyNumber = Value
        End Set
    End Property
    Public Property numNewPlatProps() As Integer
        Get
            numNewPlatProps = mnumNewPlatProps

        End Get
        Set(ByVal Value As Integer)
            If Value <> mnumNewPlatProps Then
                hasChanged = True
            End If
            mnumNewPlatProps = Value
        End Set
    End Property
    Public Property incPropertyNumber() As String
        Get

            incPropertyNumber = mincPropertyNumber

        End Get
        Set(ByVal Value As String)
            ' This parses as (mincPropertyNumber = Value) = False, i.e. a not-equal test: for "A"
            ' and "B" the inner compare is False, False = False is True, and hasChanged is raised.
            If mincPropertyNumber = Value = False Then
                hasChanged = True
            End If
            mincPropertyNumber = Value

        End Set
    End Property
    Public Property startingPlatNumber() As String
        Get

            startingPlatNumber = mstartingPlatNumber

        End Get
        Set(ByVal Value As String)
            ' Same not-equal test written through a comparison with False, as in
            ' incPropertyNumber.
            If mstartingPlatNumber = Value = False Then
                hasChanged = True
            End If
            mstartingPlatNumber = Value

        End Set
    End Property
    Public Property lotDefault() As Integer
        Get

            lotDefault = mlotDefault

        End Get

        Set(ByVal Value As Integer)

            If mlotDefault <> Value Then
                hasChanged = True
            End If

            mlotDefault = Value

        End Set

    End Property
    Public Property subDefault() As Integer

        Get

            subDefault = msubDefault

        End Get

        Set(ByVal Value As Integer)

            If msubDefault <> Value Then
                hasChanged = True
            End If

            msubDefault = Value

        End Set

    End Property
    ''' <summary>
    ''' Central dirty flag that nearly every setter raises; persist and clone depend on the side
    ''' effect below.
    ''' </summary>
    Public Property hasChanged() As Boolean
        Get

            hasChanged = mbHasChanged

        End Get

        Set(ByVal Value As Boolean)

            ' Editing a record marked for deletion undoes the mark: after isDeleted = True, any
            ' setter that sees a new value sets this to True and persist then takes the update
            ' path instead of retire. Setting False leaves isDeleted alone.
            If Value = True Then
                isDeleted = False
            End If

            mbHasChanged = Value

        End Set

    End Property
    ''' <summary>
    ''' Untracked: changing it never raises hasChanged. The constructor sets it True, and unPack,
    ''' persist and clone set it directly.
    ''' </summary>
    Public Property isNew() As Boolean

        Get

            isNew = mbIsNew

        End Get

        Set(ByVal Value As Boolean)

            mbIsNew = Value

        End Set

    End Property
    Public Property formIndex() As Integer

        Get

            formIndex = mformIndex

        End Get

        Set(ByVal Value As Integer)

            If Value <> mformIndex Then

                hasChanged = True

            End If

            mformIndex = Value

        End Set

    End Property
    ''' <summary>
    ''' Untracked flag; because hasChanged = True clears it, callers must mark deletion after their
    ''' last edit, and clone and resetSavedValues set it after hasChanged for the same reason.
    ''' </summary>
    Public Property isDeleted() As Boolean

        Get

            isDeleted = mbIsDeleted

        End Get

        Set(ByVal Value As Boolean)

            mbIsDeleted = Value

        End Set

    End Property
    Public Property transferNumber() As Integer

        Get

            transferNumber = mtransferNumber

        End Get

        Set(ByVal Value As Integer)

            If Value <> mtransferNumber Then

                hasChanged = True

            End If

            mtransferNumber = Value

        End Set

    End Property
    ''' <summary>
    ''' Holds a shared reference only; no tracking and no copy is made.
    ''' </summary>
    Public Property theTransferSystem() As TransferSystem

        Get

            theTransferSystem = mtheTransferSystem

        End Get

        Set(ByVal Value As TransferSystem)

            mtheTransferSystem = Value

        End Set

    End Property
    ''' <summary>
    ''' No change tracking here; persist overwrites this value and userId with its dtEffDate and
    ''' sUserId arguments just before writing.
    ''' </summary>
    Public Property changeTimeStamp() As Date

        Get

            changeTimeStamp = mchangeTimeStamp

        End Get

        Set(ByVal Value As Date)

            mchangeTimeStamp = Value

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
    Public Property instrumentNumber() As String

        Get

            instrumentNumber = minstrumentNumber

        End Get

        Set(ByVal Value As String)

            ' Input longer than 10 characters is cut down, e.g. a 12-character "ABCDEFGHIJKL"
            ' becomes "ABCDEFGHIJ"; Len of Nothing is 0, so Nothing passes through uncut.
            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If

            ' From here the field is written only inside the If, so assigning "" while it holds
            ' Nothing leaves it Nothing, since the compare treats them as equal.
            If Value <> minstrumentNumber Then

                hasChanged = True

                minstrumentNumber = Value

            End If

        End Set

    End Property
    Public Property recordedBook() As String

        Get

            recordedBook = mrecordedBook

        End Get

        Set(ByVal Value As String)

            ' Book is kept to at most 6 characters before the comparison, so a longer value that
            ' shares its first six characters with the stored one counts as unchanged.
            If Len(Value) > 6 Then
                Value = Mid(Value, 1, 6)
            End If

            If Value <> mrecordedBook Then

                hasChanged = True

                mrecordedBook = Value

            End If

        End Set

    End Property
    Public Property recordedPage() As String

        Get

            recordedPage = mrecordedPage

        End Get

        Set(ByVal Value As String)

            ' Page gets the same 6-character cut as the book.
            If Len(Value) > 6 Then
                Value = Mid(Value, 1, 6)
            End If

            If Value <> mrecordedPage Then

                hasChanged = True

                mrecordedPage = Value

            End If

        End Set

    End Property
    Public Property recordedDate() As Date

        Get

            recordedDate = mrecordedDate

        End Get

        Set(ByVal Value As Date)

            ' Date setters store only when the value differs, which has the same effect as storing
            ' every time.
            If Value <> mrecordedDate Then

                hasChanged = True

                mrecordedDate = Value

            End If

        End Set

    End Property
    Public Property instrumentDate() As Date

        Get

            instrumentDate = minstrumentDate

        End Get

        Set(ByVal Value As Date)

            If Value <> minstrumentDate Then

                hasChanged = True

                minstrumentDate = Value

            End If

        End Set

    End Property
    Public Property instrumentType() As Integer

        Get

            instrumentType = minstrumentType

        End Get

        Set(ByVal Value As Integer)

            If Value <> minstrumentType Then

                hasChanged = True

                minstrumentType = Value

            End If

        End Set

    End Property
    Public Property recordedBookType() As Integer

        Get

            recordedBookType = mrecordedBookType

        End Get

        Set(ByVal Value As Integer)

            If Value <> mrecordedBookType Then

                hasChanged = True

                mrecordedBookType = Value

            End If

        End Set

    End Property
    ''' <summary>
    ''' The setters from here through GroundRentAmount likewise store only when the value differs.
    ''' </summary>
    Public Property ChangeSheetNumber() As Integer
        Get
            ChangeSheetNumber = miChangeSheetNumber
        End Get
        Set(ByVal Value As Integer)
            If Value <> miChangeSheetNumber Then
                hasChanged = True
                miChangeSheetNumber = Value
            End If
        End Set
    End Property
    Public Property SDAT() As Char
        Get
            SDAT = mSDAT
        End Get
        Set(ByVal Value As Char)
            ' Char comparison is by character code, so 'y' and 'Y' count as different and raise
            ' hasChanged.
            If Value <> mSDAT Then
                hasChanged = True
                mSDAT = Value
            End If
        End Set
    End Property
    Public Property Initials() As Integer
        Get
            Initials = miInitials
        End Get
        Set(ByVal Value As Integer)
            If Value <> miInitials Then
                hasChanged = True
                miInitials = Value
            End If
        End Set
    End Property
    Public Property Liber() As String
        Get
            Liber = msLiber
        End Get
        Set(ByVal Value As String)
            If Value <> msLiber Then
                hasChanged = True
                msLiber = Value
            End If
        End Set
    End Property
    Public Property Folio() As String
        Get
            Folio = msFolio
        End Get
        Set(ByVal Value As String)
            If Value <> msFolio Then
                hasChanged = True
                msFolio = Value
            End If
        End Set
    End Property
    Public Property ImprovementValue() As Decimal
        Get
            ImprovementValue = mDecImprovementValue
        End Get
        Set(ByVal Value As Decimal)
            ' Here the store comes before the flag; the order does not matter since both happen
            ' only on a difference.
            If Value <> mDecImprovementValue Then
                mDecImprovementValue = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ReferanceNumber() As Integer
        Get
            ReferanceNumber = miReferanceNumber
        End Get
        Set(ByVal Value As Integer)
            If Value <> miReferanceNumber Then
                miReferanceNumber = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ConditionOfSale() As Integer
        Get
            ConditionOfSale = miConditionOfSale
        End Get
        Set(ByVal Value As Integer)
            If Value <> miConditionOfSale Then
                miConditionOfSale = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ArmsLengthSale() As Char
        Get
            ArmsLengthSale = mArmsLengthSale
        End Get
        Set(ByVal Value As Char)
            If Value <> mArmsLengthSale Then
                mArmsLengthSale = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ConveyanceType() As Char
        Get
            ConveyanceType = mConveyanceType
        End Get
        Set(ByVal Value As Char)
            If Value <> mConveyanceType Then
                mConveyanceType = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property TitleHeldAs() As Char
        Get
            TitleHeldAs = mTitleHeldAs
        End Get
        Set(ByVal Value As Char)
            If Value <> mTitleHeldAs Then
                mTitleHeldAs = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property GroundRentOnly() As Char
        Get
            GroundRentOnly = mGroundRentOnly
        End Get
        Set(ByVal Value As Char)
            If Value <> mGroundRentOnly Then
                mGroundRentOnly = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property CalculateTaxUsing() As Char
        Get
            CalculateTaxUsing = mCalculateTaxUsing
        End Get
        Set(ByVal Value As Char)
            If Value <> mCalculateTaxUsing Then
                mCalculateTaxUsing = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ConsiderationAmount() As Decimal
        Get
            ConsiderationAmount = mDecConsiderationAmount
        End Get
        Set(ByVal Value As Decimal)
            If Value <> mDecConsiderationAmount Then
                mDecConsiderationAmount = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property BalanceMortgageAmount() As Decimal
        Get
            BalanceMortgageAmount = mBalanceMortgageAmount
        End Get
        Set(ByVal Value As Decimal)
            If Value <> mBalanceMortgageAmount Then
                mBalanceMortgageAmount = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ConveyanceCode() As Integer
        Get
            ConveyanceCode = miConveyanceCode
        End Get
        Set(ByVal Value As Integer)
            If Value <> miConveyanceCode Then
                miConveyanceCode = Value
                hasChanged = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as Integer even though unPack feeds it through CDec; the Decimal is converted back on
    ''' assignment.
    ''' </summary>
    Public Property ConveyanceCodeOverRide() As Integer

        Get

            ConveyanceCodeOverRide = miConveyanceCodeOverRide
        End Get

        Set(ByVal Value As Integer)

            If Value <> miConveyanceCodeOverRide Then

                miConveyanceCodeOverRide = Value

                hasChanged = True

            End If

        End Set

    End Property
    Public Property PaymentType() As Integer
        Get
            PaymentType = miPaymentType
        End Get
        Set(ByVal Value As Integer)
            If Value <> miPaymentType Then
                miPaymentType = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property ComputedTax() As Decimal
        Get
            ComputedTax = mDecComputedTax
        End Get
        Set(ByVal Value As Decimal)
            If Value <> mDecComputedTax Then
                mDecComputedTax = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property OverRideTaxAmount() As Decimal
        Get
            OverRideTaxAmount = mDecOverRideTaxAmount
        End Get
        Set(ByVal Value As Decimal)
            If Value <> mDecOverRideTaxAmount Then
                mDecOverRideTaxAmount = Value
                hasChanged = True
            End If
        End Set
    End Property
    Public Property GroundRentAmount() As Decimal
        Get
            GroundRentAmount = mDecGroundRentAmount
        End Get
        Set(ByVal Value As Decimal)
            If Value <> mDecGroundRentAmount Then
                mDecGroundRentAmount = Value
                hasChanged = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' From transferType onward the setters go back to always storing after the test, as in the
    ''' first group.
    ''' </summary>
    Public Property transferType() As Integer

        Get
            transferType = mtransferType

        End Get

        Set(ByVal Value As Integer)
            If Value <> mtransferType Then
                hasChanged = True
            End If

            mtransferType = Value

        End Set

    End Property
    Public Property transferDate() As Date

        Get

            transferDate = mtransferDate

        End Get

        Set(ByVal Value As Date)

            If Value <> mtransferDate Then

                hasChanged = True

            End If

            mtransferDate = Value

        End Set

    End Property
    Public Property transferHistoryId() As Integer

        Get

            transferHistoryId = mtransferHistoryId

        End Get

        Set(ByVal Value As Integer)

            If Value <> mtransferHistoryId Then

                hasChanged = True

            End If

            mtransferHistoryId = Value

        End Set

    End Property
    ''' <summary>
    ''' Setting this swaps the whole collection reference without raising hasChanged; clone instead
    ''' adds cloned children into the copy's own collection.
    ''' </summary>
    Public Property theTransferFrom() As Collection

        Get

            theTransferFrom = mtheTransferFrom

        End Get

        Set(ByVal Value As Collection)

            mtheTransferFrom = Value

        End Set

    End Property
    ''' <summary>
    ''' Read-only reference: callers can still Add or Remove items on the returned collection, and
    ''' getTransferToInfo is the only code that swaps in a new one.
    ''' </summary>
    Public ReadOnly Property theTransferTo() As Collection

        Get

            theTransferTo = mtheTransferTo

        End Get

    End Property
    ''' <summary>
    ''' Replaceable from outside; clone does not carry these loaded records over to the copy.
    ''' </summary>
    Public Property colTransferHistory() As Collection

        Get

            colTransferHistory = mcolTransferHistory

        End Get

        Set(ByVal Value As Collection)

            mcolTransferHistory = Value

        End Set

    End Property
    ''' <summary>
    ''' Returned through CDec, so a never-set amount reads as 0 rather than Nothing.
    ''' </summary>
    Public Property salesAmount() As Object
        Get
            salesAmount = CDec(msalesAmount)
        End Get
        Set(ByVal Value As Object)
            ' With Option Strict Off this is a late-bound Object comparison between the new value
            ' and the stored Decimal (or Nothing before the first set).
            If Value <> msalesAmount Then
                hasChanged = True
            End If
            ' CDec raises an error on a value that is not numeric; the setter has no handler, so
            ' the error reaches the caller, e.g. unPack's handler.
            msalesAmount = CDec(Value)
        End Set
    End Property
    Public Property assumedLoanAmount() As Object
        Get

            assumedLoanAmount = CDec(massumedLoanAmount)

        End Get
        Set(ByVal Value As Object)

            ' Same late-bound comparison and CDec store as salesAmount.
            If Value <> massumedLoanAmount Then

                hasChanged = True

            End If

            massumedLoanAmount = CDec(Value)

        End Set

    End Property
    Public Property personalPropertyAmount() As Object

        Get

            personalPropertyAmount = CDec(mpersonalPropertyamount)

        End Get

        Set(ByVal Value As Object)

            If Value <> mpersonalPropertyamount Then

                hasChanged = True

            End If

            mpersonalPropertyamount = CDec(Value)

        End Set

    End Property
    ''' <summary>
    ''' This and the following Integer flag-like fields are filled by unPack through CShort, so a
    ''' stored value above 32767 raises an overflow there.
    ''' </summary>
    Public Property exemptCode() As Integer

        Get

            exemptCode = mexemptCode

        End Get

        Set(ByVal Value As Integer)

            If Value <> mexemptCode Then

                hasChanged = True

            End If

            mexemptCode = Value

        End Set

    End Property
    Public Property buildingsOnLand() As Integer

        Get

            buildingsOnLand = mbuildingsOnLand

        End Get

        Set(ByVal Value As Integer)

            If Value <> mbuildingsOnLand Then

                hasChanged = True

            End If

            mbuildingsOnLand = Value

        End Set

    End Property
    Public Property gift() As Integer

        Get

            gift = mgift

        End Get

        Set(ByVal Value As Integer)

            If Value <> mgift Then

                hasChanged = True

            End If

            mgift = Value

        End Set

    End Property
    Public Property landContract() As Integer

        Get

            landContract = mlandContract

        End Get

        Set(ByVal Value As Integer)

            If Value <> mlandContract Then

                hasChanged = True

            End If

            mlandContract = Value

        End Set

    End Property
    Public Property leasedFee() As Integer

        Get

            leasedFee = mleasedFee

        End Get

        Set(ByVal Value As Integer)

            If Value <> mleasedFee Then

                hasChanged = True

            End If

            mleasedFee = Value

        End Set

    End Property
    Public Property leasehold() As Integer

        Get

            leasehold = mleasehold

        End Get

        Set(ByVal Value As Integer)

            If Value <> mleasehold Then

                hasChanged = True

            End If

            mleasehold = Value

        End Set

    End Property
    Public Property lifeEstate() As Integer

        Get

            lifeEstate = mlifeEstate

        End Get

        Set(ByVal Value As Integer)

            If Value <> mlifeEstate Then

                hasChanged = True

            End If

            mlifeEstate = Value

        End Set

    End Property
    Public Property mineralRightsReserved() As Integer

        Get

            mineralRightsReserved = mmineralRightsReserved

        End Get

        Set(ByVal Value As Integer)

            If Value <> mmineralRightsReserved Then

                hasChanged = True

            End If

            mmineralRightsReserved = Value

        End Set

    End Property
    Public Property other() As Integer

        Get

            other = mother

        End Get

        Set(ByVal Value As Integer)

            If Value <> mother Then

                hasChanged = True

            End If

            mother = Value

        End Set

    End Property
    Public Property partInterestTransferred() As Integer

        Get

            partInterestTransferred = mpartInterestTransferred

        End Get

        Set(ByVal Value As Integer)

            If Value <> mpartInterestTransferred Then

                hasChanged = True

            End If

            mpartInterestTransferred = Value

        End Set

    End Property
    Public Property grantorIsMortgagee() As Integer

        Get

            grantorIsMortgagee = mgrantorIsMortgagee

        End Get

        Set(ByVal Value As Integer)

            If Value <> mgrantorIsMortgagee Then

                hasChanged = True

            End If

            mgrantorIsMortgagee = Value

        End Set

    End Property
    Public Property grantorIsRelative() As Integer

        Get

            grantorIsRelative = mgrantorIsRelative

        End Get

        Set(ByVal Value As Integer)

            If Value <> mgrantorIsRelative Then

                hasChanged = True

            End If

            mgrantorIsRelative = Value

        End Set

    End Property
    Public Property trade() As Integer

        Get

            trade = mtrade

        End Get

        Set(ByVal Value As Integer)

            If Value <> mtrade Then

                hasChanged = True

            End If

            mtrade = Value

        End Set

    End Property
    Public Property saleValid() As Integer

        Get

            saleValid = msaleValid

        End Get

        Set(ByVal Value As Integer)

            If Value <> msaleValid Then

                hasChanged = True

            End If

            msaleValid = Value

        End Set

    End Property
    Public Property salesSource() As Integer

        Get

            salesSource = msalesSource

        End Get

        Set(ByVal Value As Integer)

            If Value <> msalesSource Then

                hasChanged = True

            End If

            msalesSource = Value

        End Set

    End Property
    Public Property multiPropertySale() As Integer

        Get

            multiPropertySale = mmultiPropertySale

        End Get

        Set(ByVal Value As Integer)

            If Value <> mmultiPropertySale Then

                hasChanged = True

            End If

            mmultiPropertySale = Value

        End Set

    End Property
    Public Property numberOfPropertiesInSale() As Integer

        Get

            numberOfPropertiesInSale = mnumberOfPropertiesInSale

        End Get

        Set(ByVal Value As Integer)

            If Value <> mnumberOfPropertiesInSale Then

                hasChanged = True

            End If

            mnumberOfPropertiesInSale = Value

        End Set

    End Property
    ''' <summary>
    ''' Compared against the initial fixed date on first assignment, so only a different date marks
    ''' the record dirty.
    ''' </summary>
    Public Property feeDate() As Date

        Get

            feeDate = mfeeDate

        End Get

        Set(ByVal Value As Date)

            If Value <> mfeeDate Then

                hasChanged = True

            End If

            mfeeDate = Value

        End Set

    End Property
    Public Property conveyanceNumber() As String

        Get

            conveyanceNumber = mconveyanceNumber

        End Get

        Set(ByVal Value As String)

            If Value <> mconveyanceNumber Then

                hasChanged = True

            End If

            mconveyanceNumber = Value

        End Set

    End Property
    Public Property deedNumber() As String

        Get

            deedNumber = mdeedNumber

        End Get

        Set(ByVal Value As String)

            If Value <> mdeedNumber Then

                hasChanged = True

            End If

            mdeedNumber = Value

        End Set

    End Property
    ''' <summary>
    ''' Fee and payment amounts arrive from unPack as strings and are converted to Decimal by the
    ''' implicit conversion Option Strict Off allows.
    ''' </summary>
    Public Property transferFee() As Decimal

        Get

            transferFee = mtransferFee

        End Get

        Set(ByVal Value As Decimal)

            If Value <> mtransferFee Then

                hasChanged = True

            End If

            mtransferFee = Value

        End Set

    End Property
    Public Property conveyanceFee() As Decimal

        Get

            conveyanceFee = mconveyanceFee

        End Get

        Set(ByVal Value As Decimal)

            If Value <> mconveyanceFee Then

                hasChanged = True

            End If

            mconveyanceFee = Value

        End Set

    End Property
    Public Property permissiveFee() As Decimal

        Get

            permissiveFee = mpermissiveFee

        End Get

        Set(ByVal Value As Decimal)

            If Value <> mpermissiveFee Then

                hasChanged = True

            End If

            mpermissiveFee = Value

        End Set

    End Property
    Public Property amountPaid() As Decimal

        Get

            amountPaid = mamountPaid

        End Get

        Set(ByVal Value As Decimal)

            If Value <> mamountPaid Then

                hasChanged = True

            End If

            mamountPaid = Value

        End Set

    End Property
    ''' <summary>
    ''' The status string follows the same Nothing-equals-empty rule as the other String setters.
    ''' </summary>
    Public Property transferStatus() As String

        Get

            transferStatus = mtransferStatus

        End Get

        Set(ByVal Value As String)

            If Value <> mtransferStatus Then

                hasChanged = True

            End If

            mtransferStatus = Value

        End Set

    End Property
    ''' <summary>
    ''' Returns Nothing if any step fails, because the error handler never assigns the result;
    ''' lErrNo and sErrDescr then carry the reported error.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As TransferHistory
        On Error GoTo ErrorHandler

        Dim otheTransferHistory As New TransferHistory
        Dim otheTransferTo As New TransferTo
        Dim otheTransferFrom As New TransferFrom

        ' Every field is copied through the public setters, so each non-default value raises
        ' hasChanged on the copy and clears its isDeleted. Truncating setters cut nothing more,
        ' since the source values are already short enough.
        With otheTransferHistory

            .transferHistoryId = transferHistoryId
            .transferNumber = transferNumber
            .transferDate = transferDate
            .transferType = transferType
            .instrumentNumber = instrumentNumber
            .instrumentType = instrumentType
            .instrumentDate = instrumentDate
            .recordedDate = recordedDate
            .recordedBookType = recordedBookType
            .recordedBook = recordedBook
            .recordedPage = recordedPage
            .Initials = Initials
            .Liber = Liber
            .Folio = Folio
            .ChangeSheetNumber = ChangeSheetNumber
            .SDAT = SDAT
            .ImprovementValue = ImprovementValue
            .ReferanceNumber = ReferanceNumber
            .ConditionOfSale = ConditionOfSale
            .ArmsLengthSale = ArmsLengthSale
            .ConveyanceType = ConveyanceType
            .TitleHeldAs = TitleHeldAs
            .GroundRentOnly = GroundRentOnly
            .CalculateTaxUsing = CalculateTaxUsing
            .ConsiderationAmount = ConsiderationAmount
            .BalanceMortgageAmount = BalanceMortgageAmount
            .ConveyanceCode = ConveyanceCode
            .PaymentType = PaymentType
            .ComputedTax = ComputedTax
            .OverRideTaxAmount = OverRideTaxAmount
            .GroundRentAmount = GroundRentAmount

            ' The same property written with an explicit Me qualifier; the effect matches the
            ' other lines.
            .ConveyanceCodeOverRide = Me.ConveyanceCodeOverRide

            ' userId and changeTimeStamp have no tracking, so copying them does not disturb the
            ' copy's flags.
            .userId = userId
            .changeTimeStamp = changeTimeStamp
            .salesAmount = salesAmount
            .assumedLoanAmount = assumedLoanAmount
            .personalPropertyAmount = personalPropertyAmount
            .exemptCode = exemptCode
            .buildingsOnLand = buildingsOnLand
            .gift = gift
            .landContract = landContract
            .leasedFee = leasedFee
            .leasehold = leasehold
            .lifeEstate = lifeEstate
            .mineralRightsReserved = mineralRightsReserved
            .other = other
            .partInterestTransferred = partInterestTransferred
            .grantorIsMortgagee = grantorIsMortgagee
            .grantorIsRelative = grantorIsRelative
            .trade = trade
            .saleValid = saleValid
            .salesSource = salesSource
            .multiPropertySale = multiPropertySale
            .numberOfPropertiesInSale = numberOfPropertiesInSale
            .feeDate = feeDate
            .conveyanceNumber = conveyanceNumber
            .deedNumber = deedNumber
            .transferFee = transferFee
            .conveyanceFee = conveyanceFee
            .permissiveFee = permissiveFee
            .amountPaid = amountPaid
            .transferStatus = transferStatus
            .formIndex = formIndex
            .numNewPlatProps = numNewPlatProps
            .lotDefault = lotDefault
            .subDefault = subDefault
            .startingPlatNumber = startingPlatNumber
            .incPropertyNumber = incPropertyNumber
            .chgPropertyNumber = chgPropertyNumber
            .transferTaxYear = transferTaxYear
            .receiptNumber = receiptNumber
            .receiptDetailID = receiptDetailID
            .propertyType = propertyType
            ' The three flags are copied last: hasChanged overwrites whatever the copying raised,
            ' and isDeleted comes after it because a copied hasChanged of True would otherwise
            ' clear a copied delete mark.
            .isNew = isNew
            .hasChanged = hasChanged
            .isDeleted = isDeleted
        End With

        ' Each TransferTo is cloned and keyed by its id string; two children with the same id make
        ' Add raise a duplicate-key error, which ends up in the handler.
        For Each otheTransferTo In theTransferTo
            otheTransferHistory.theTransferTo.Add(otheTransferTo.clone(), CStr(otheTransferTo.transferToId))
        Next

        ' TransferFrom children are cloned the same way; the notes and colTransferHistory are not
        ' copied.
        For Each otheTransferFrom In theTransferFrom
            otheTransferHistory.theTransferFrom.Add(otheTransferFrom.clone(), CStr(otheTransferFrom.transferFromId))
        Next
        clone = otheTransferHistory

        Exit Function
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Picks one write from the flags: deleted and not new retires, existing and changed updates,
    ''' new and not deleted creates. A new record that was also deleted, or an existing unchanged
    ''' one, writes nothing yet still returns True. iTaxYear is accepted but not read.
    ''' </summary>
    Public Function persist(ByRef oTranConnect As CS.TranConnect, ByVal iTaxYear As Integer, _
                            ByVal dtEffDate As Date, ByVal sUserId As String, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "" _
                            ) As Boolean
        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False
        ' The snapshot is taken before the timestamp and flags are touched, so resetSavedValues
        ' can return to the pre-save state after a failure.
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        dtSaveChangeTimeStamp = changeTimeStamp

        ' Stored for create and retire, which read moTranConnect instead of taking a parameter.
        moTranConnect = oTranConnect
        If isDeleted = True And isNew = False Then
            ' Timestamp and user are set before the call because retire, update and create send
            ' the fields as they stand; these setters do not raise hasChanged.
            changeTimeStamp = dtEffDate
            userId = sUserId

            If retire(lErrNo, sErrDescr) = False Then
                ' On failure the function returns False with the flags unchanged but
                ' changeTimeStamp and userId already overwritten; resetSavedValues restores the
                ' timestamp, not the user.
                Exit Function
            End If

        ElseIf isNew = False And hasChanged = True Then
            changeTimeStamp = dtEffDate
            userId = sUserId

            If update(lErrNo, sErrDescr) = False Then
                Exit Function
            End If

        ElseIf isNew = True And isDeleted = False Then
            changeTimeStamp = dtEffDate
            userId = sUserId

            If create(lErrNo, sErrDescr) = False Then
                Exit Function
            End If

        End If

        bIsSuccess = True

        ' Flags are cleared only after a successful write; hasChanged = False comes last and,
        ' being False, leaves isDeleted as just set.
        isNew = False
        isDeleted = False
        hasChanged = False
        Return bIsSuccess
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Assigns an id if needed and inserts every field as a new row through moTranConnect, so
    ''' persist must have set the connection first.
    ''' </summary>
    Private Function create(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False
        Dim rnd As Random

        rnd = New Random

        ' A nonzero id is kept when it is still free, which lets update reinsert under the id it
        ' just retired; zero means none has been assigned yet.
        If mtransferHistoryId = 0 Then

            ' Random.Next returns a non-negative Integer below Integer.MaxValue.
            mtransferHistoryId = rnd.Next()

        End If

        ' Draws again until isIdAvailable finds no row for this class and id. isIdAvailable
        ' reports True when its own context or count call fails, so such a failure also ends the
        ' loop with the current id.
        While Not isIdAvailable()

            mtransferHistoryId = rnd.Next()

        End While

        ' The arguments are positional and must stay in the order insertTransferHistory declares.
        ' Raw fields are passed, so the three Object amounts go as Decimal, or Nothing if never
        ' set. On False the call has filled lErrNo and sErrDescr and create returns False.
        If Not moTranConnect.tran.insertTransferHistory(mtransferHistoryId, mtransferNumber, mtransferDate, mtransferType, minstrumentNumber, minstrumentType, minstrumentDate, mrecordedDate, mrecordedBookType, mrecordedBook, mrecordedPage, muserId, mchangeTimeStamp, msalesAmount, massumedLoanAmount, mpersonalPropertyamount, mexemptCode, mbuildingsOnLand, mgift, mlandContract, mleasedFee, mleasehold, mlifeEstate, mmineralRightsReserved, mother, mpartInterestTransferred, mgrantorIsMortgagee, mgrantorIsRelative, mtrade, msaleValid, msalesSource, mmultiPropertySale, mnumberOfPropertiesInSale, mfeeDate, mconveyanceNumber, mdeedNumber, mtransferFee, mconveyanceFee, mpermissiveFee, mamountPaid, mtransferStatus, mformIndex, mnumNewPlatProps, mincPropertyNumber, mstartingPlatNumber, mlotDefault, msubDefault, mchgPropertyNumber, mtransferTaxYear, mreceiptNumber, mreceiptDetailID, mpropertyType, miInitials, msLiber, msFolio, mSDAT, miChangeSheetNumber, mDecImprovementValue, miReferanceNumber, miConditionOfSale, mArmsLengthSale, mConveyanceType, mTitleHeldAs, mGroundRentOnly, mCalculateTaxUsing, mDecConsiderationAmount, mBalanceMortgageAmount, miConveyanceCode, miPaymentType, mDecComputedTax, mDecOverRideTaxAmount, mDecGroundRentAmount, miConveyanceCodeOverRide, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "create", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Deletes the row by id alone; the other fields, timestamp and user included, are not sent.
    ''' </summary>
    Private Function retire(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False

        If Not moTranConnect.tran.deleteTransferHistory(mtransferHistoryId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "retire", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Writes the field directly, so hasChanged is not raised; dtEffDate is not read.
    ''' </summary>
    Private Sub setOtherAttributes(ByVal dtEffDate As Date)

        muserId = "Default"

    End Sub
    ''' <summary>
    ''' Hands back the next transfer number through lMaxNumber: a stored maximum "41" in the first
    ''' cell becomes 41 and then 42. It uses the global goTranConnect, so no earlier persist is
    ''' needed.
    ''' </summary>
    Public Function getMaxTransferNumber(ByRef lMaxNumber As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False
        Dim sData(,) As String

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getMaxTransferNumber(sData, lErrNo, sErrDescr) Then
            lMaxNumber = convertStrToLng(sData(0, 0))
            lMaxNumber = lMaxNumber + 1
            bIsSuccess = True
        End If
        Return bIsSuccess
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getMaxTransferNumber", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Reads the first array element as the history id and element (0, 1) as the type, converted
    ''' through Short, so a type above 32767 raises an overflow handled below. Nothing is loaded
    ''' into the object.
    ''' </summary>
    Public Function getInfoByPropertyIdFrom(ByVal lPropertyId As Integer, ByRef iTransferHistoryType As Integer, ByRef lTransferHistoryId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False
        Dim sData(,) As String

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getTransferHistoryIdByPropertyIdFrom(lPropertyId, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        lTransferHistoryId = sData(0, 0)
        iTransferHistoryType = CShort(sData(0, 1))

        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByPropertyIdFrom", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads every history linked to a property into colTransferHistory and returns True if at
    ''' least one record unpacked.
    ''' </summary>
    Public Function getInfoByPropertyId(ByVal lPropertyId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False

        Dim sTransferInfo(,) As String
        Dim sTransferHistoryId(,) As String

        Dim i, lTransferHistoryId As Integer

        bIsSuccess = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getTransferHistoryIdByPropertyId(lPropertyId, sTransferHistoryId, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The second array dimension indexes rows and the first holds the id in position 0.
        For i = LBound(sTransferHistoryId, 2) To UBound(sTransferHistoryId, 2)
            ' Only a repeat of the id just fetched is skipped, and the tracker starts at 0: for
            ' ids 5, 5, 9 only 5 and 9 are fetched, while for 5, 9, 5 the third is fetched again
            ' and its Add raises a duplicate-key error into the handler.
            If lTransferHistoryId <> CInt(sTransferHistoryId(0, i)) Then
                lTransferHistoryId = sTransferHistoryId(0, i)
                ' A failed fetch or unpack for one id is passed over and the loop continues; the
                ' latest lErrNo and sErrDescr stay filled.
                If goTranConnect.tran.getTransferHistory(lTransferHistoryId, sTransferInfo, lErrNo, sErrDescr) Then
                    If unPack(sTransferInfo, lErrNo, sErrDescr) Then
                        bIsSuccess = True
                    End If
                End If
            End If
        Next

        Return bIsSuccess

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByPropertyId", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Finds the history id owning a TransferTo, then loads that history into colTransferHistory.
    ''' </summary>
    Public Function getInfoByTransferToId(ByVal lTransferToId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean
        Dim sTransferToInfo(,) As String
        Dim lTransferHistoryId As Integer

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getTransferHistoryIdByTransferToId(lTransferToId, sTransferToInfo, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' The first cell of the lookup result is the history id, converted implicitly from String.
        lTransferHistoryId = sTransferToInfo(0, 0)


        ' The same array variable is reused to receive the full record before it goes to unPack.
        If goTranConnect.tran.getTransferHistory(lTransferHistoryId, sTransferToInfo, lErrNo, sErrDescr) Then
            If unPack(sTransferToInfo, lErrNo, sErrDescr) Then
                Return True
            End If
        End If
        ' bIsSuccess is never set, so reaching this line returns False after a failed fetch or
        ' unpack.
        Return bIsSuccess
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByTransferToId", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Loads a single history by id into colTransferHistory; the object's own fields stay as they
    ''' were.
    ''' </summary>
    Public Function getInfo(ByVal lTransferId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim bIsSuccess As Boolean

        Dim sTransferInfo(,) As String

        ' The Boolean result of setContext is not checked here, unlike the other lookups.
        goTranConnect.setContext(False)

        If goTranConnect.tran.getTransferHistory(lTransferId, sTransferInfo, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If unPack(sTransferInfo, lErrNo, sErrDescr) Then
            Return True
        End If

        ' Falls out with the default False when unPack fails.
        Exit Function
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Turns each column of the fetched array into a new TransferHistory with its children and adds
    ''' it to colTransferHistory. On an error part way through, the records already added stay in
    ''' the collection and the function returns False.
    ''' </summary>
    Private Function unPack(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim bIsSuccess As Boolean = False

        For i = LBound(sData, 2) To UBound(sData, 2)
            ' Dim As New inside the loop body runs on every pass, so each row gets its own
            ' instance.
            Dim otheTransferHistory As New TransferHistory
            With otheTransferHistory
                ' Values are converted implicitly from String under Option Strict Off, using the
                ' current culture for dates and decimals; a value that does not parse raises an
                ' error into the handler.
                .transferHistoryId = sData(0, i)
                .transferNumber = sData(1, i)
                .transferDate = sData(2, i)
                ' CShort narrows first, so a stored code above 32767 fails here even though the
                ' property is Integer.
                .transferType = CShort(sData(3, i))
                .instrumentNumber = sData(4, i)
                .instrumentType = CShort(sData(5, i))
                .instrumentDate = sData(6, i)
                .recordedDate = sData(7, i)
                .recordedBookType = CShort(sData(8, i))
                .recordedBook = sData(9, i)
                ' Row index 11 is skipped, so userId is not loaded and stays Nothing on the
                ' records built here.
                .recordedPage = sData(10, i)
                .changeTimeStamp = sData(12, i)
                .salesAmount = CDec(sData(13, i))
                .assumedLoanAmount = CDec(sData(14, i))
                .personalPropertyAmount = CDec(sData(15, i))
                .exemptCode = CShort(sData(16, i))
                .buildingsOnLand = CShort(sData(17, i))
                .gift = CShort(sData(18, i))
                .landContract = CShort(sData(19, i))
                .leasedFee = CShort(sData(20, i))
                .leasehold = CShort(sData(21, i))
                .lifeEstate = CShort(sData(22, i))
                .mineralRightsReserved = CShort(sData(23, i))
                .other = CShort(sData(24, i))
                .partInterestTransferred = CShort(sData(25, i))
                .grantorIsMortgagee = CShort(sData(26, i))
                .grantorIsRelative = CShort(sData(27, i))
                .trade = CShort(sData(28, i))
                .saleValid = CShort(sData(29, i))
                .salesSource = CShort(sData(30, i))
                .multiPropertySale = CShort(sData(31, i))
                .numberOfPropertiesInSale = CShort(sData(32, i))
                .feeDate = sData(33, i)
                .conveyanceNumber = sData(34, i)
                .deedNumber = sData(35, i)
                .transferFee = sData(36, i)
                .conveyanceFee = sData(37, i)
                .permissiveFee = sData(38, i)
                .amountPaid = sData(39, i)
                .transferStatus = sData(40, i)
                .formIndex = CShort(sData(41, i))
                .numNewPlatProps = CShort(sData(42, i))
                .incPropertyNumber = sData(43, i)
                .startingPlatNumber = sData(44, i)
                .lotDefault = sData(45, i)
                .subDefault = sData(46, i)
                .chgPropertyNumber = sData(47, i)
                .transferTaxYear = sData(48, i)
                .receiptNumber = sData(49, i)
                .receiptDetailID = sData(50, i)
                .propertyType = sData(51, i)
                .Initials = sData(52, i)
                .Liber = sData(53, i)
                .Folio = sData(54, i)
                ' Under Option Strict Off a String converts to Char by taking its first character.
                .SDAT = sData(55, i)
                .ChangeSheetNumber = sData(56, i)
                .ImprovementValue = sData(57, i)
                .ReferanceNumber = sData(58, i)
                .ConditionOfSale = sData(59, i)
                .ArmsLengthSale = sData(60, i)
                .ConveyanceType = sData(61, i)
                .TitleHeldAs = sData(62, i)
                .GroundRentOnly = sData(63, i)
                .CalculateTaxUsing = sData(64, i)
                .ConsiderationAmount = sData(65, i)
                .BalanceMortgageAmount = sData(66, i)
                .ConveyanceCode = sData(67, i)
                .PaymentType = sData(68, i)
                .ComputedTax = sData(69, i)
                .OverRideTaxAmount = sData(70, i)
                .GroundRentAmount = sData(71, i)

                ' The text becomes Decimal and is then converted to Integer with
                ' round-half-to-even, e.g. "2.5" gives 2 and "3.5" gives 4.
                .ConveyanceCodeOverRide = CDec(sData(72, i))
                ' The filling above raised hasChanged through the setters, so all three flags are
                ' reset here to mark the record as loaded and clean.
                .isNew = False
                .isDeleted = False
                .hasChanged = False
            End With
            ' A False result with lErrNo still zero is tolerated, so a record with no from or to
            ' rows still loads; only a reported error stops the unpack.
            If otheTransferHistory.getTransferFromInfo(lErrNo, sErrDescr) = False AndAlso lErrNo <> 0 Then
                Exit Function
            End If
            If otheTransferHistory.getTransferToInfo(lErrNo, sErrDescr) = False AndAlso lErrNo <> 0 Then
                Exit Function
            End If
            ' Any False from the note lookup stops the unpack, even one with no error number set.
            If otheTransferHistory.getNoteInfo(lErrNo, sErrDescr) = False Then
                Exit Function
            End If
            ' The id string is the key, so two rows with the same id make Add raise a
            ' duplicate-key error.
            mcolTransferHistory.Add(otheTransferHistory, CStr(otheTransferHistory.transferHistoryId))

        Next i
        bIsSuccess = True

        Return bIsSuccess
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Both steps go through moTranConnect, so an earlier persist must have set it.
    ''' </summary>
    Public Function update(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        ' The data layer's update leaves out the tax year, receipt, property type, ground rent amount
        ' and conveyance code override that the insert writes: the row is deleted and inserted again
        ' under its id.
        If Not retire(lErrNo, sErrDescr) OrElse Not create(lErrNo, sErrDescr) Then
            ' OrElse skips create when retire fails. If create fails after retire succeeded, False
            ' comes back with the row already deleted, and persist leaves hasChanged set.
            Exit Function
        End If
        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "update", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Loads the TransferFrom rows for this record's id, so transferHistoryId must be set first, as
    ''' unPack does before calling it.
    ''' </summary>
    Public Function getTransferFromInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim bIsSuccess As Boolean = False

        Dim otheTransferFrom As New TransferFrom

        otheTransferFrom.transferHistoryId = mtransferHistoryId
        ' On failure the previous collection is kept; only a successful load swaps in the helper's
        ' collection.
        If otheTransferFrom.getInfo(lErrNo, sErrDescr) Then
            mtheTransferFrom = otheTransferFrom.colTransferFrom
            bIsSuccess = True
        End If

        otheTransferFrom = Nothing

        Return bIsSuccess

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getTransferFromInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Same pattern as getTransferFromInfo for the receiving side; the loaded collection replaces
    ''' theTransferTo only on success.
    ''' </summary>
    Public Function getTransferToInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim bIsSuccess As Boolean = False

        Dim otheTransferTo As New TransferTo

        otheTransferTo.transferHistoryId = mtransferHistoryId
        If otheTransferTo.getInfo(lErrNo, sErrDescr) Then
            mtheTransferTo = otheTransferTo.colTransferTo
            bIsSuccess = True
        End If

        otheTransferTo = Nothing

        Return bIsSuccess

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getTransferToInfo", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' A fresh object is marked new so persist inserts it; unPack and clone then set isNew from the
    ''' data or the source.
    ''' </summary>
    Public Sub New()
        isNew = True
    End Sub
    ''' <summary>
    ''' Puts back the flags and timestamp saved at the start of the last persist; before any persist
    ''' the saved values are False and the Date default.
    ''' </summary>
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim bIsSuccess As Boolean = False

        isNew = mbSaveIsNew
        ' hasChanged is restored before isDeleted, because restoring a True hasChanged clears
        ' isDeleted and would otherwise wipe a restored delete mark.
        hasChanged = mbSaveHasChanged
        isDeleted = mbSaveIsDeleted
        changeTimeStamp = dtSaveChangeTimeStamp

        Return True
ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "resetSavedValues", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Runs the shared cleanup and then tells the garbage collector not to call a finalizer for
    ''' this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Disposes each TransferTo in theTransferTo once; the from children and notes are left alone.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not _disposed Then
                If Not mtheTransferTo Is Nothing Then
                    Dim otheTransferTo As TransferTo
                    For Each otheTransferTo In mtheTransferTo
                        otheTransferTo.Dispose()
                        ' Clearing the loop variable affects only that local and not the item in
                        ' the collection.
                        otheTransferTo = Nothing
                    Next
                End If
            End If
            ' Set whenever Disposing is True, so a second call finds the guard set and disposes
            ' nothing.
            _disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the notes filed under this record's id and class name and swaps them into
    ''' theTransferNote; returns True only when the note lookup succeeds.
    ''' </summary>
    Public Function getNoteInfo(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim lNumberOfNotes As Integer
        Dim oNote As New Note

        With oNote
            .objectId = transferHistoryId
            .objectType = msOBJECTNAME
            ' The count lNumberOfNotes receives is not used further; on failure the previous note
            ' collection is kept.
            If .getInfo(lNumberOfNotes, lErrNo, sErrDescr) = False Then
                Exit Function
            End If
            mtheTransferNote = .colNote
            getNoteInfo = True
        End With
        Exit Function

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getNoteInfo", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Asks a new SiteAddress to load for lyear and returns whether that worked; the loaded object
    ''' is local and nothing is stored on this record.
    ''' </summary>
    Public Function getSiteAddressInfo(ByVal lyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim bIsSuccess As Boolean = False
        Dim ositeAddress As New SiteAddress

        If ositeAddress.getInfo(lyear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getSiteAddressInfo", msOBJECTNAME)

        ositeAddress = Nothing

    End Function

    ''' <summary>
    ''' Hands six fields back to the caller through ByRef arguments. Option Strict Off converts the
    ''' Integer instrumentType to its text, e.g. 3 becomes "3".
    ''' </summary>
    Public Function getConveyanceFormData(ByRef sInstrumentType As String, ByRef DTTransferDate As Date, ByRef cConveyanceFee As Decimal, ByRef cPermissiveFee As Decimal, ByRef cTransferFee As Decimal, ByRef sConveyanceNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        getConveyanceFormData = False
        sInstrumentType = instrumentType
        DTTransferDate = transferDate
        cConveyanceFee = conveyanceFee
        cPermissiveFee = permissiveFee
        cTransferFee = transferFee
        sConveyanceNumber = conveyanceNumber

        Return True
ErrorHandler:
        ' The handler's result is tested, but the single branch is empty, so after an error the
        ' function returns the False set at the top.
        Select Case basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "getConveyanceFormData", msOBJECTNAME)
            Case 911
        End Select
    End Function
    ''' <summary>
    ''' Counts rows stored under this class name with the current id and returns True when none
    ''' exist; create calls it in a loop to find a free id.
    ''' </summary>
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim lCount As Integer
        Dim sData(,) As String

        ' The result starts True, so an early exit from a failed context or query reports the id
        ' as available.
        isIdAvailable = True
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.countIdByClassName(msOBJECTNAME, mtransferHistoryId, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' The count arrives as text in the first cell and is converted implicitly; any positive
        ' count means the id is taken.
        lCount = sData(0, 0)
        If lCount > 0 Then
            Return False
        End If

        Return True

ErrorHandler:
        basErrorHandling.validateError(moErrorHandler, lErrNo, sErrDescr, "isIdAvailable", msOBJECTNAME)

    End Function

End Class
