' Holds one party's name, contact and address values in the mColProperties store. Its setters cut
' text to fixed widths and raise HasChanged when a value differs from the stored one; most address
' and owner-name fields also raise Critical_Audit. Loading goes through goTranConnect.tran and the
' Unpack overloads, and the private overload also pulls the party's flags for a tax year into
' mcolFlag. getAllInfo and getAllInfoInArray cache several parties in mcolParty, keyed by id. The
' fill and obtain methods copy values out to callers, storeInfo and storeInfo1 write them back and
' then set or clear the NSF flag, and Persist saves the base record before each flag.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.CS

''' <summary>
''' Extends Base with Party-specific fields. MyBase.Unpack and MyBase.Persist are reused for the
''' record itself, and flag handling is added on top.
''' </summary>
Public Class Party
    Inherits Base


    ''' <summary>
    ''' Child Party objects keyed by the text of their partyId. getAllInfo and getAllInfoInArray
    ''' pass it to freeCollection and refill it, and clone copies each entry by cloning that child
    ''' in turn.
    ''' </summary>
    Private mcolParty As New Collection
    ''' <summary>
    ''' Flag objects for this party, keyed by flag type as text. getFlagInfo replaces the whole
    ''' collection, createFlag and removeFlag edit entries, flagExists reads them and persistFlag
    ''' saves every one.
    ''' </summary>
    Private mcolFlag As New Collection
    ''' <summary>
    ''' Backing value for ChangeFromTransfer. Nothing else in this class reads or writes it, and
    ''' clone does not carry it over.
    ''' </summary>
    Private miChangeFromTransfer As Integer

    ''' <summary>
    ''' Each InitializeProperty call registers one key with a starting value (0, an empty string or
    ''' False) and a second name string. The getters and setters below read and write these keys in
    ''' mColProperties.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' msOBJECTNAME is passed as the owner name to every validateError call, and persistFlag
        ' stamps it as objectType on each flag.
        msEffectiveDating = "Date"
        msOBJECTNAME = "Party"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mpartyId")
        InitializeProperty("Name", "", "mName")
        InitializeProperty("firstName", "", "mfirstName")
        InitializeProperty("middleInitial", "", "mmiddleInitial")
        InitializeProperty("lastName", "", "mlastName")
        InitializeProperty("nameSuffix", 0, "mnameSuffix")
        InitializeProperty("phone", "", "mphone")
        InitializeProperty("optPhone", "", "moptPhone")
        InitializeProperty("optPhoneType", 0, "moptPhoneType")
        InitializeProperty("socSecNumber", "", "msocSecNumber")
        InitializeProperty("govEmployee", 0, "mgovEmployee")
        InitializeProperty("bankruptcy", 0, "mbankruptcy")
        InitializeProperty("business", 0, "mbusiness")
        InitializeProperty("streetName", "", "mstreetName")
        InitializeProperty("streetNumber", "", "mstreetNumber")
        InitializeProperty("streetDirection", 0, "mstreetDirection")
        InitializeProperty("streetSuffix", 0, "mstreetSuffix")
        InitializeProperty("city", "", "mcity")
        InitializeProperty("mailAddress1", "", "MMAILADDRESS1")
        InitializeProperty("mailAddress2", "", "MMAILADDRESS2")
        InitializeProperty("mailAddress3", "", "MMAILADDRESS3")
        InitializeProperty("mailAddress4", "", "MMAILADDRESS4")
        InitializeProperty("state", 0, "mstate")
        InitializeProperty("zipCode", "", "mzipCode")
        InitializeProperty("country", 0, "mcountry")
        InitializeProperty("attentionLine", "", "mattentionLine")
        InitializeProperty("emailAddress", "", "memailAddress")
        InitializeProperty("soundexId", "", "msoundexId")
        InitializeProperty("streetSuffixDirection", 0, "mstreetSuffixDirection")
        InitializeProperty("secondaryAddress", "", "msecondaryAddress")
        InitializeProperty("reasonForChangeId", 0, "mreasonForChangeId")
        InitializeProperty("reasonForChangeDescr", "", "mreasonForChangeDescr")
        InitializeProperty("addressType", 0, "MADDRESSTYPE")
        InitializeProperty("houseFraction", 0, "MHOUSEFRACTION")
        InitializeProperty("shouseFraction", 0, "MSHOUSEFRACTION")
        InitializeProperty("spanHouseNum", "", "MSPANHOUSENUM")
        InitializeProperty("unit", "", "MUNIT")
        InitializeProperty("spouseSocSecNumber", "", "MSPOUSESOCSECNUMBER")
        InitializeProperty("PhoneType", 0, "MPhoneType")
        InitializeProperty("Name1", "", "MOWNER1")
        InitializeProperty("Name2", "", "MOWNER2")
        InitializeProperty("Name3", "", "MOWNER3")
        InitializeProperty("Cont1", "", "MCONT1")
        InitializeProperty("Cont2", "", "MCONT2")
        InitializeProperty("zip_CkDig", "", "MZIP_CKDIG")
        InitializeProperty("zip_Plus2", "", "MZIP_PLUS2")
        InitializeProperty("badCheck", "", "MBADCHECK")
        ' Critical_Audit is registered like the others but with an empty third argument. Only the
        ' address and owner-name setters switch it to True.
        InitializeProperty("Critical_Audit", False, "")
    End Sub

    Property ChangeFromTransfer() As Integer
        Get
            ChangeFromTransfer = miChangeFromTransfer
        End Get
        Set(ByVal Value As Integer)
            miChangeFromTransfer = Value
        End Set
    End Property

    ''' <summary>
    ''' partyId reads and writes the key registered as "id". Unlike most setters it never touches
    ''' HasChanged, so assigning an id, as createNew and clone do, leaves the change mark as it was.
    ''' </summary>
    Public Property partyId() As Integer
        Get
            partyId = mColProperties("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties("id") = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live mcolParty collection rather than a copy. Assigning a
    ''' collection replaces the reference, and later getAllInfo calls then pass that same collection
    ''' to freeCollection.
    ''' </summary>
    Public Property colParty() As Collection
        Get
            colParty = mcolParty
        End Get
        Set(ByVal Value As Collection)
            mcolParty = Value
        End Set
    End Property
    ''' <summary>
    ''' Same arrangement as colParty, for the flag collection. getFlagInfo and createFlag write
    ''' mcolFlag directly, bypassing this setter.
    ''' </summary>
    Public Property colFlag() As Collection
        Get
            colFlag = mcolFlag
        End Get
        Set(ByVal Value As Collection)
            mcolFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps at most the first four characters. lastName's setter calls this whenever the last name
    ''' changes, and clone and storeInfo1 assign it again afterwards, so their value wins.
    ''' </summary>
    Public Property soundexId() As String
        Get
            soundexId = mColProperties("soundexId")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 4 Then
                Value = Mid(Value, 1, 4)
            End If

            If Value <> mColProperties("soundexId") Then
                HasChanged = True
            End If

            mColProperties("soundexId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Text over 255 characters is cut to 255. A differing value raises HasChanged only once IsNew
    ''' is False, so setting a new party's email does not count as a change.
    ''' </summary>
    Public Property emailAddress() As String
        Get
            emailAddress = mColProperties("emailAddress")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            If Value <> mColProperties("emailAddress") And IsNew = False Then
                HasChanged = True
            End If

            mColProperties("emailAddress") = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter trims, the comparison trims both sides, and the trimmed value is stored, so a
    ''' value differing only by outer spaces raises neither mark. The 54-character cut happens
    ''' before trimming, so leading spaces count toward the limit: 50 spaces plus "Smith" keeps only
    ''' "Smit".
    ''' </summary>
    Public Property attentionLine() As String
        Get
            attentionLine = Trim(mColProperties("attentionLine"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If

            If Value.Trim <> Trim(mColProperties("attentionLine")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("attentionLine") = Value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Plain store with no change tracking. A new country code marks neither HasChanged nor
    ''' Critical_Audit.
    ''' </summary>
    Public Property country() As Integer
        Get
            country = mColProperties("country")
        End Get
        Set(ByVal Value As Integer)
            mColProperties("country") = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is cut to 10 characters and compared with the trimmed stored value. It is stored
    ''' as given, and the getter trims it on the way out. fillInfoForCaptionDisplay later splits
    ''' values longer than five characters with a hyphen.
    ''' </summary>
    Public Property zipCode() As String
        Get
            zipCode = Trim(mColProperties("zipCode"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If

            If Value <> Trim(mColProperties("zipCode")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("zipCode") = Value
        End Set
    End Property
    ''' <summary>
    ''' The code is an Integer, but the getter and comparison pass it through Trim, relying on
    ''' Option Strict Off to convert between text and number. A different state raises
    ''' Critical_Audit only and leaves HasChanged as it was.
    ''' </summary>
    Public Property state() As Integer
        Get
            state = Trim(mColProperties("state"))
        End Get
        Set(ByVal Value As Integer)

            If Value <> Trim(mColProperties("state")) Then
                Critical_Audit = True
            End If

            mColProperties("state") = Value
        End Set
    End Property
    Public Property city() As String
        Get
            city = Trim(mColProperties("city"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If

            If Value <> Trim(mColProperties("city")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("city") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as state: a new suffix code raises Critical_Audit without touching HasChanged.
    ''' </summary>
    Public Property streetSuffix() As Integer
        Get
            streetSuffix = Trim(mColProperties("streetSuffix"))
        End Get
        Set(ByVal Value As Integer)
            If Value <> Trim(mColProperties("streetSuffix")) Then
                Critical_Audit = True
            End If
            mColProperties("streetSuffix") = Value
        End Set
    End Property
    Public Property streetDirection() As Integer
        Get
            streetDirection = Trim(mColProperties("streetDirection"))
        End Get
        Set(ByVal Value As Integer)

            ' Len of an Integer is its storage size, 4, so this cut runs on every value. Mid keeps
            ' the first two characters of the number's text, which then convert back: 123 becomes
            ' 12, 7 stays 7 and -5 stays -5.
            If Len(Value) > 2 Then
                Value = Mid(Value, 1, 2)
            End If

            If Value <> Trim(mColProperties("streetDirection")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("streetDirection") = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as text, so a house number with letters keeps them. It is cut to 10 characters and
    ''' compared against the trimmed stored value; a change raises both HasChanged and
    ''' Critical_Audit.
    ''' </summary>
    Public Property streetNumber() As String
        Get
            streetNumber = Trim(mColProperties("streetNumber"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If

            If Value <> Trim(mColProperties("streetNumber")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("streetNumber") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cut to 30 characters and stored as given, with the getter trimming it. Any change raises
    ''' both HasChanged and Critical_Audit.
    ''' </summary>
    Public Property streetName() As String
        Get
            streetName = Trim(mColProperties("streetName"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If

            If Value <> Trim(mColProperties("streetName")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("streetName") = Value
        End Set
    End Property


    ''' <summary>
    ''' The integer indicators business, bankruptcy and govEmployee raise HasChanged on change, but
    ''' never Critical_Audit.
    ''' </summary>
    Public Property business() As Integer
        Get
            business = mColProperties("business")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties("business") Then
                HasChanged = True
            End If
            mColProperties("business") = Value
        End Set
    End Property

    ''' <summary>
    ''' bankruptcy also carries the NSF value. storeInfo and storeInfo1 overwrite it with iNSFValue
    ''' once storeNSFFlag succeeds, and fillInfo and fillInfo2 hand it back as iNSFValue.
    ''' </summary>
    Public Property bankruptcy() As Integer
        Get
            bankruptcy = mColProperties("bankruptcy")
        End Get
        Set(ByVal Value As Integer)

            If Value <> mColProperties("bankruptcy") Then
                HasChanged = True
            End If

            mColProperties("bankruptcy") = Value
        End Set
    End Property
    Public Property govEmployee() As Integer
        Get
            govEmployee = mColProperties("govEmployee")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties("govEmployee") Then
                HasChanged = True
            End If
            mColProperties("govEmployee") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cut to 11 characters and compared without trimming, so a value that differs only by a
    ''' trailing space still raises HasChanged.
    ''' </summary>
    Public Property socSecNumber() As String
        Get
            socSecNumber = mColProperties("socSecNumber")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 11 Then
                Value = Mid(Value, 1, 11)
            End If

            If Value <> mColProperties("socSecNumber") Then
                HasChanged = True
            End If

            mColProperties("socSecNumber") = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored with no change tracking, like PhoneType below. PhoneType is written only by
    ''' storeInfo1 and read nowhere in this class.
    ''' </summary>
    Public Property optPhoneType() As Integer
        Get
            optPhoneType = mColProperties("optPhoneType")
        End Get
        Set(ByVal Value As Integer)

            mColProperties("optPhoneType") = Value
        End Set
    End Property

    Public Property PhoneType() As Integer
        Get
            PhoneType = mColProperties("PhoneType")
        End Get
        Set(ByVal Value As Integer)

            mColProperties("PhoneType") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 14 characters, with an untrimmed comparison; phone below follows the same rule.
    ''' </summary>
    Public Property optPhone() As String
        Get
            optPhone = mColProperties("optPhone")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 14 Then
                Value = Mid(Value, 1, 14)
            End If

            If Value <> mColProperties("optPhone") Then
                HasChanged = True
            End If

            mColProperties("optPhone") = Value
        End Set
    End Property
    Public Property phone() As String
        Get
            phone = mColProperties("phone")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 14 Then
                Value = Mid(Value, 1, 14)
            End If

            If Value <> mColProperties("phone") Then
                HasChanged = True
            End If

            mColProperties("phone") = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain store with no change tracking. storeInfo reaches it through CInt of text, while
    ''' storeInfo1 passes an Integer directly.
    ''' </summary>
    Public Property nameSuffix() As Integer
        Get
            nameSuffix = mColProperties("nameSuffix")
        End Get
        Set(ByVal Value As Integer)
            mColProperties("nameSuffix") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 54 characters. A changed last name recomputes soundexId from the new value through
    ''' the soundexId setter, which also cuts the result to four characters and raises HasChanged
    ''' itself. The new name is stored only after that, so the comparison is against the old name.
    ''' </summary>
    Public Property lastName() As String
        Get
            lastName = mColProperties("lastName")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If

            If Value <> mColProperties("lastName") Then

                soundexId = Soundex.getSoundexId(Value)

                HasChanged = True

            End If

            mColProperties("lastName") = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps only the first character, so "Ann" is stored as "A".
    ''' </summary>
    Public Property middleInitial() As String
        Get
            middleInitial = mColProperties("middleInitial")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 1 Then
                Value = Mid(Value, 1, 1)
            End If

            If Value <> mColProperties("middleInitial") Then

                HasChanged = True

            End If

            mColProperties("middleInitial") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cut to 20 characters. A change raises HasChanged only.
    ''' </summary>
    Public Property firstName() As String
        Get
            firstName = mColProperties("firstName")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 20 Then
                Value = Mid(Value, 1, 20)
            End If

            If Value <> mColProperties("firstName") Then
                HasChanged = True
            End If

            mColProperties("firstName") = Value
        End Set
    End Property
    ''' <summary>
    ''' The full display name, cut to 54 characters. It is the name every fill and obtain method
    ''' returns, and it is set on its own rather than joined from firstName and lastName.
    ''' </summary>
    Public Property name() As String

        Get
            name = mColProperties("Name")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 54 Then
                Value = Mid(Value, 1, 54)
            End If

            If Value <> mColProperties("Name") Then
                HasChanged = True
            End If
            mColProperties("name") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same two-character cut on the number's text as streetDirection, and a change raises both
    ''' marks.
    ''' </summary>
    Public Property streetSuffixDirection() As Integer
        Get
            streetSuffixDirection = Trim(mColProperties("StreetSuffixDirection"))
        End Get
        Set(ByVal Value As Integer)

            If Len(Value) > 2 Then
                Value = Mid(Value, 1, 2)
            End If

            If Value <> Trim(mColProperties("StreetSuffixDirection")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("StreetSuffixDirection") = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike mailAddress2 to 4, this getter returns the stored text untrimmed, while the setter
    ''' compares against the trimmed stored text. fillInfoForCaptionDisplay trims it itself before
    ''' use.
    ''' </summary>
    Public Property mailAddress1() As String
        Get
            mailAddress1 = mColProperties("mailAddress1")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If

            If Value <> Trim(mColProperties("mailAddress1")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("mailAddress1") = Value
        End Set
    End Property
    ''' <summary>
    ''' Mail lines are cut to 40 characters, and any change raises Critical_Audit. storeInfo1 trims
    ''' them before they reach the setters.
    ''' </summary>
    Public Property mailAddress2() As String
        Get
            mailAddress2 = Trim(mColProperties("mailAddress2"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If

            If Value <> Trim(mColProperties("mailAddress2")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("mailAddress2") = Value
        End Set
    End Property
    Public Property mailAddress3() As String
        Get
            mailAddress3 = Trim(mColProperties("mailAddress3"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If

            If Value <> Trim(mColProperties("mailAddress3")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("mailAddress3") = Value
        End Set
    End Property
    Public Property mailAddress4() As String
        Get
            mailAddress4 = Trim(mColProperties("mailAddress4"))
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 40 Then
                Value = Mid(Value, 1, 40)
            End If

            If Value <> Trim(mColProperties("mailAddress4")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("mailAddress4") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 30 characters. Changes raise HasChanged only.
    ''' </summary>
    Public Property secondaryAddress() As String
        Get
            secondaryAddress = mColProperties("SecondaryAddress")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 30 Then
                Value = Mid(Value, 1, 30)
            End If

            If Value <> mColProperties("SecondaryAddress") Then
                HasChanged = True
            End If

            mColProperties("SecondaryAddress") = Value
        End Set
    End Property

    ''' <summary>
    ''' fillInfoForCaptionDisplay turns this id, through the ReasonForChangeCode lookup, into the
    ''' first caption row.
    ''' </summary>
    Public Property reasonForChangeId() As Integer
        Get
            reasonForChangeId = mColProperties("reasonForChangeId")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties("reasonForChangeId") Then
                HasChanged = True
            End If
            mColProperties("reasonForChangeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 255 characters. Changes raise HasChanged only.
    ''' </summary>
    Public Property reasonForChangeDescr() As String
        Get
            reasonForChangeDescr = mColProperties("reasonForChangeDescr")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 255 Then
                Value = Mid(Value, 1, 255)
            End If

            If Value <> mColProperties("reasonForChangeDescr") Then
                HasChanged = True
            End If

            mColProperties("reasonForChangeDescr") = Value
        End Set
    End Property


    ''' <summary>
    ''' Chooses the caption layout in fillInfoForCaptionDisplay. Any value above zero builds a
    ''' street address; otherwise the four mail lines are used.
    ''' </summary>
    Public Property addressType() As Integer
        Get
            addressType = mColProperties("addressType")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties("addressType") Then
                HasChanged = True
            End If
            mColProperties("addressType") = Value
        End Set
    End Property

    ''' <summary>
    ''' houseFraction and shouseFraction are codes looked up in the fractional-code collection when
    ''' the caption is built. A change to either raises both marks.
    ''' </summary>
    Public Property houseFraction() As Integer
        Get
            houseFraction = Trim(mColProperties("houseFraction"))
        End Get
        Set(ByVal Value As Integer)
            If Value <> Trim(mColProperties("houseFraction")) Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("houseFraction") = Value
        End Set
    End Property

    Public Property shouseFraction() As Integer
        Get
            shouseFraction = Trim(mColProperties("shouseFraction"))
        End Get
        Set(ByVal Value As Integer)

            If Value <> Trim(mColProperties("shouseFraction")) Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("shouseFraction") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cut to 10 characters, stored untrimmed and compared trimmed. storeInfo1 takes it from
    ''' sArryAddress(4).
    ''' </summary>
    Public Property spanHouseNum() As String
        Get
            spanHouseNum = mColProperties("spanHouseNum")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If


            If Value <> Trim(mColProperties("spanHouseNum")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("spanHouseNum") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cut to 10 characters. The caption display adds a non-blank unit after the word UNIT.
    ''' </summary>
    Public Property unit() As String
        Get
            unit = mColProperties("unit")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 10 Then
                Value = Mid(Value, 1, 10)
            End If


            If Value <> Trim(mColProperties("unit")) Then
                HasChanged = True
                Critical_Audit = True
            End If

            mColProperties("unit") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cut to 11 characters. Only storeInfo1 writes it, taking it from sArrayPhoneSoc(3).
    ''' </summary>
    Public Property spouseSocSecNumber() As String
        Get
            spouseSocSecNumber = mColProperties("spouseSocSecNumber")
        End Get
        Set(ByVal Value As String)

            If Len(Value) > 11 Then
                Value = Mid(Value, 1, 11)
            End If

            If Value <> mColProperties("spouseSocSecNumber") Then
                HasChanged = True
            End If

            mColProperties("spouseSocSecNumber") = Value
        End Set
    End Property

    ''' <summary>
    ''' Name1 to Name3 have no length cut, and a change raises both HasChanged and Critical_Audit.
    ''' fillInfo2 trims them on the way out.
    ''' </summary>
    Public Property Name1() As String
        Get
            Name1 = mColProperties("Name1")
        End Get
        Set(ByVal Value As String)
            If Value <> mColProperties("Name1") Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("Name1") = Value
        End Set
    End Property
    Public Property Name2() As String
        Get
            Name2 = mColProperties("Name2")
        End Get
        Set(ByVal Value As String)
            If Value <> mColProperties("Name2") Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("Name2") = Value
        End Set
    End Property
    Public Property Name3() As String
        Get
            Name3 = mColProperties("Name3")
        End Get
        Set(ByVal Value As String)
            If Value <> mColProperties("Name3") Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("Name3") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cont1, Cont2, badCheck and zip_ckDig are single characters that raise HasChanged only.
    ''' storeInfo1 writes "C" or a space into Cont1 and Cont2, and fillInfo2 reports True only for
    ''' "C".
    ''' </summary>
    Public Property Cont1() As Char
        Get
            Cont1 = mColProperties("Cont1")
        End Get
        Set(ByVal Value As Char)
            If Value <> mColProperties("Cont1") Then
                HasChanged = True

            End If
            mColProperties("Cont1") = Value
        End Set
    End Property
    Public Property Cont2() As Char
        Get
            Cont2 = mColProperties("Cont2")
        End Get
        Set(ByVal Value As Char)
            If Value <> mColProperties("Cont2") Then
                HasChanged = True

            End If
            mColProperties("Cont2") = Value
        End Set
    End Property
    Public Property badCheck() As Char
        Get
            badCheck = mColProperties("badCheck")
        End Get
        Set(ByVal Value As Char)
            If Value <> mColProperties("badCheck") Then
                HasChanged = True

            End If
            mColProperties("badCheck") = Value
        End Set
    End Property
    Public Property zip_ckDig() As Char
        Get
            zip_ckDig = mColProperties("zip_ckDig")
        End Get
        Set(ByVal Value As Char)
            If Value <> mColProperties("zip_ckDig") Then
                HasChanged = True

            End If
            mColProperties("zip_ckDig") = Value
        End Set
    End Property

    ''' <summary>
    ''' No length cut. The comparison uses the trimmed stored value, and a change raises both
    ''' HasChanged and Critical_Audit.
    ''' </summary>
    Public Property zip_Plus2() As String
        Get
            zip_Plus2 = Trim(mColProperties("zip_Plus2"))
        End Get
        Set(ByVal Value As String)
            If Value <> Trim(mColProperties("zip_Plus2")) Then
                HasChanged = True
                Critical_Audit = True
            End If
            mColProperties("zip_Plus2") = Value
        End Set
    End Property

    ''' <summary>
    ''' Setters in this class only ever set this to True. Lowering it back to False is left to
    ''' callers of this property.
    ''' </summary>
    Public Property Critical_Audit() As Boolean
        Get
            Critical_Audit = mColProperties("Critical_Audit")
        End Get
        Set(ByVal Value As Boolean)
            mColProperties("Critical_Audit") = Value
        End Set
    End Property

    ''' <summary>
    ''' Viewing obj as Base makes the call bind to Base's Unpack rather than to a Party overload.
    ''' Only the base field mapping runs and no flags are loaded, unlike the private overload that
    ''' takes a date and calendar cycle.
    ''' </summary>
    Public Overloads Shared Function Unpack(ByRef obj As Party, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim oBase As Base = obj
        Return oBase.Unpack(oBase, sData, dtRow, iIndex, lErrNo, sErrDescr)
    End Function



    ''' <summary>
    ''' Writes eleven values into slots 0 to 10 of the caller's array, which must already hold at
    ''' least eleven entries. Numeric codes such as state and country arrive as the text of their
    ''' numbers. An array that is too short raises an error handled at L0, leaving the result False.
    ''' </summary>
    Public Function getTaxBillData(ByRef sPartyData() As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        getTaxBillData = False

        sPartyData(0) = name
        sPartyData(1) = streetName
        sPartyData(2) = streetNumber
        sPartyData(3) = streetDirection
        sPartyData(4) = streetSuffix
        sPartyData(5) = city
        sPartyData(6) = state
        sPartyData(7) = zipCode
        sPartyData(8) = country
        sPartyData(9) = attentionLine

        ' The party id goes into the last slot, after the attention line.
        sPartyData(10) = partyId


        getTaxBillData = True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getTaxBillData", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Builds a new Party and copies values through the public setters, so the clone's length cuts,
    ''' soundex and change marks run as if each value had been typed in.
    ''' </summary>
    Public Function clone(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Party
        On Error GoTo L0

        Dim oParty As Party
        Dim oClone As New Party


        With oClone
            .attentionLine = attentionLine
            .bankruptcy = bankruptcy
            .BegEffDate = BegEffDate
            .BegTaxYear = BegTaxYear
            .business = business
            .ChangeTimeStamp = ChangeTimeStamp
            .city = city
            ' Each child party is cloned recursively and keyed by the text of its id, matching how
            ' getAllInfo keys mcolParty. Two children with the same id would make Add raise and
            ' send control to L0.
            For Each oParty In mcolParty
                .colParty.Add(oParty.clone(), CStr(oParty.partyId))
            Next
            .country = country
            .EffStatus = EffStatus
            .emailAddress = emailAddress
            .EndEffDate = EndEffDate
            .EndTaxYear = EndTaxYear
            .firstName = firstName
            .govEmployee = govEmployee
            ' lastName's setter recomputes soundexId here. The explicit soundexId assignment
            ' further down then restores the source's value.
            .lastName = lastName
            .middleInitial = middleInitial
            .name = name
            .nameSuffix = nameSuffix
            .optPhone = optPhone
            .optPhoneType = optPhoneType
            .partyId = partyId
            .phone = phone
            .socSecNumber = socSecNumber
            .soundexId = soundexId
            .state = state
            .streetDirection = streetDirection
            .streetName = streetName
            .streetNumber = streetNumber
            .streetSuffix = streetSuffix
            .UserId = UserId
            .zipCode = zipCode
            .streetSuffixDirection = streetSuffixDirection
            .secondaryAddress = secondaryAddress
            .reasonForChangeDescr = reasonForChangeDescr
            .reasonForChangeId = reasonForChangeId
            .addressType = addressType
            .mailAddress1 = mailAddress1
            .mailAddress2 = mailAddress2
            .mailAddress3 = mailAddress3
            .mailAddress4 = mailAddress4
            .houseFraction = houseFraction
            .shouseFraction = shouseFraction
            .spanHouseNum = spanHouseNum
            .unit = unit
            .spouseSocSecNumber = spouseSocSecNumber
            .Name1 = Name1
            .Name2 = Name2
            .Name3 = Name3
            .Cont1 = Cont1
            .Cont2 = Cont2
            .zip_ckDig = zip_ckDig
            .zip_Plus2 = zip_Plus2
            .badCheck = badCheck
            ' IsDeleted, IsNew and HasChanged are copied last, so the change marks raised by the
            ' setters above are replaced by the source's state. Critical_Audit gets no such reset;
            ' it ends True whenever one of its fields differed from the new party's starting
            ' value.
            .IsDeleted = IsDeleted
            .IsNew = IsNew
            .HasChanged = HasChanged
        End With

        clone = oClone

        Exit Function
' On error the result is never assigned, so the caller receives Nothing.
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "clone", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Draws random ids into partyId until IsIdAvailable accepts the current value. Random.Next
    ''' yields a non-negative value below Int32.MaxValue, so ids are never negative. The loop has no
    ''' retry limit and ends only when IsIdAvailable returns True.
    ''' </summary>
    Public Function createNew(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo L0

        Dim oRandom As New System.Random

        createNew = False

        Do
            partyId = oRandom.Next()
        Loop Until IsIdAvailable(lErrNo, sErrDescr)

        ' IsIdAvailable can leave an error code in lErrNo even on the pass that ends the loop.
        ' This check turns that into a False result, although partyId has already been assigned.
        If lErrNo <> 0 Then Exit Function

        createNew = True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "createNew", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Loads this party by Id as of dtEffDate and unpacks the first returned row into Me. The
    ''' private Unpack also loads flags for the tax year that lCalendarCycle gives for that date.
    ''' </summary>
    Public Function getInfo(ByVal dtEffDate As Date, _
                            ByVal lCalendarCycle As Integer, _
                            Optional ByRef lErrNo As Integer = 0, _
                            Optional ByRef sErrDescr As String = "" _
                     ) As Boolean

        On Error GoTo L0

        getInfo = False

        ' setContext(False, ...) prepares goTranConnect before any tran call. Every loader and
        ' search method here does this first and gives up when it fails.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String
        Dim dtTable As DataTable

        If goTranConnect.tran.getParty(Id, dtEffDate, sData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' With no rows the object keeps its current values and getInfo still returns True. The
        ' Unpack result is not tested, so a failed flag load shows only through lErrNo.
        If dtTable.Rows.Count > 0 Then
            Unpack(Me, sData, dtTable.Rows(0), 0, dtEffDate, lCalendarCycle, lErrNo, sErrDescr)
        End If

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function


    ''' <summary>
    ''' Loads the party linked to a property for an effective date and tax year. The full table goes
    ''' back through dtTable, and its first row is also unpacked into Me by Base's Unpack alone, so
    ''' mcolFlag is left unchanged.
    ''' </summary>
    Public Function getPartyInfoByPropId(ByVal oPropertyId As Integer, _
                                         ByVal dtEffDate As Date, _
                                         ByVal lEffTaxYear As Integer, _
                                         ByRef dtTable As DataTable, _
                                         Optional ByRef lErrNo As Integer = 0, _
                                         Optional ByRef sErrDescr As String = "" _
                                         ) As Boolean

        On Error GoTo L0

        getPartyInfoByPropId = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String


        If goTranConnect.tran.getPartyByPropertyId(oPropertyId, dtEffDate, lEffTaxYear, sData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            If Not MyBase.Unpack(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
        End If

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPartyInfoByPropId", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Fills mcolParty with one Party per distinct id in lPartyID, each unpacked with its flags. An
    ''' id whose getParty call fails is skipped and the loop continues, and an id already cached is
    ''' not loaded again, so {5, 5, 9} gives two entries.
    ''' </summary>
    Public Function getAllInfo(ByRef lPartyID() As Integer, _
                               ByRef dtEffDate As Date, _
                               ByVal lCalendarCycle As Integer, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "" _
                               ) As Boolean

        On Error GoTo L0

        getAllInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then GoTo L1

        ' The cache is cleared before the empty-array check, so an empty lPartyID leaves mcolParty
        ' emptied and the function returns False.
        freeCollection(mcolParty)

        Dim i As Integer

        Dim oParty As Party

        Dim dtTable As DataTable
        Dim sData(,) As String


        ' When myLongUBound gives -1 for the first dimension, the function returns False without
        ' calling validateError.
        If myLongUBound(lPartyID, 1) = -1 Then
            GoTo L1
        End If

        For i = LBound(lPartyID) To UBound(lPartyID)


            ' A True result from getParty is taken to mean at least one row. Rows(0) on an empty
            ' table raises an error that is handled at L0.
            If goTranConnect.tran.getParty(lPartyID(i), dtEffDate, sData, dtTable, lErrNo, sErrDescr) = True Then

                If checkCollection(mcolParty, lPartyID(i)) = False Then

                    oParty = New Party

                    ' A failed unpack stops the whole loop. Parties added before it stay in
                    ' mcolParty.
                    If Unpack(oParty, sData, dtTable.Rows(0), 0, dtEffDate, lCalendarCycle, lErrNo, sErrDescr) = False Then
                        GoTo L1
                    End If

                    mcolParty.Add(oParty, CStr(oParty.partyId))

                End If

            End If

        Next i

        getAllInfo = True

        Exit Function

L0:

        ' L0 falls through into L1, so oParty is released on the error path as well as on the
        ' early exits.
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getAllParty", msOBJECTNAME)
L1:
        oParty = Nothing
    End Function

    ''' <summary>
    ''' Maps the row into oParty through Base's Unpack, then finds the tax year that dtEffDate falls
    ''' in for the given calendar cycle and loads oParty's flags for that year. The base unpack
    ''' result is not tested; only the calendar lookup and the flag load can make this return False.
    ''' </summary>
    Private Overloads Function Unpack(ByRef oParty As Party, ByRef sData(,) As String, ByRef dtRow As DataRow, ByRef iIndex As Integer, ByRef dtEffDate As Date, ByVal lCalendarCycle As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        Unpack = False

        Dim lTaxYear As Integer

        MyBase.Unpack(oParty, sData, dtRow, 0, lErrNo, sErrDescr)

        With oParty

            If goCalendar.getTaxYearByComponentTypeId(dtEffDate, lCalendarCycle, lTaxYear, lErrNo, sErrDescr) = False Then
                Exit Function
            End If


            ' A False from getFlagInfo with lErrNo still 0 counts as no flags rather than as a
            ' failure. Only a nonzero code routes to L0 and validateError.
            If .getFlagInfo(lTaxYear, lErrNo, sErrDescr) = False AndAlso lErrNo <> 0 Then
                GoTo L0
            End If

        End With

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "unPack", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Does what getAllInfo does and also returns the values as text. sData has 45 rows, one per
    ''' field, and one column per position in lPartyID. Unlike getAllInfo's cache, a repeated id
    ''' still gets its own column, copied from the cached Party.
    ''' </summary>
    Public Function getAllInfoInArray(ByRef lPartyID() As Integer, _
                                      ByRef sData(,) As String, _
                                      ByRef dtEffDate As Date, _
                                      ByVal lCalendarCycle As Integer, _
                                      Optional ByRef lErrNo As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "" _
                                      ) As Boolean

        On Error GoTo L0

        getAllInfoInArray = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then GoTo L1

        freeCollection(mcolParty)

        Dim i As Integer


        Dim oParty As Party

        Dim dtTable As DataTable
        Dim sTemp(,) As String

        ' An empty id list resets lErrNo to 0 before returning False, so callers can tell it apart
        ' from a failure.
        If myLongUBound(lPartyID, 1) = -1 Then
            lErrNo = 0
            GoTo L1
        End If

        ' Columns are indexed by i directly, which fits a zero-based lPartyID. An id whose
        ' getParty call fails leaves its column unset.
        ReDim sData(44, UBound(lPartyID))

        For i = LBound(lPartyID) To UBound(lPartyID)

            If goTranConnect.tran.getParty(lPartyID(i), dtEffDate, sTemp, dtTable, lErrNo, sErrDescr) = True Then
                If checkCollection(mcolParty, lPartyID(i)) = False Then

                    oParty = New Party

                    If Unpack(oParty, sTemp, dtTable.Rows(0), 0, dtEffDate, lCalendarCycle, lErrNo, sErrDescr) = False Then
                        GoTo L1
                    End If

                    ' Row layout: 0 name, 1 nameSuffix, 2 attentionLine, 3 streetNumber, 4
                    ' streetDirection, 5 streetName, 6 streetSuffix, 7 zipCode, 8 city, 9 state,
                    ' 10 country, 11 govEmployee, 12 bankruptcy, 13 socSecNumber, 14 phone, 15
                    ' optPhone, 16 optPhoneType, 17 emailAddress, 18 partyId, 19 to 21 first,
                    ' middle and last name, 22 business, 23 streetSuffixDirection, 24
                    ' secondaryAddress, 25 and 26 reason id and text, 27 to 30 mail lines, 31
                    ' addressType, 32 and 33 house fractions, 34 spanHouseNum, 35 unit, 36
                    ' spouseSocSecNumber, 37 to 39 Name1 to Name3, 40 and 41 Cont1 and Cont2, 42
                    ' zip_ckDig, 43 zip_Plus2, 44 badCheck.
                    With oParty
                        sData(0, i) = .name
                        sData(1, i) = .nameSuffix
                        sData(2, i) = .attentionLine
                        sData(3, i) = .streetNumber
                        sData(4, i) = .streetDirection
                        sData(5, i) = .streetName
                        sData(6, i) = .streetSuffix
                        sData(7, i) = .zipCode
                        sData(8, i) = .city
                        sData(9, i) = .state
                        sData(10, i) = .country
                        sData(11, i) = .govEmployee
                        sData(12, i) = .bankruptcy
                        sData(13, i) = .socSecNumber
                        sData(14, i) = .phone
                        sData(15, i) = .optPhone
                        sData(16, i) = .optPhoneType
                        sData(17, i) = .emailAddress
                        sData(18, i) = .partyId
                        sData(19, i) = .firstName
                        sData(20, i) = .middleInitial
                        sData(21, i) = .lastName
                        sData(22, i) = .business
                        sData(23, i) = .streetSuffixDirection
                        sData(24, i) = .secondaryAddress
                        sData(25, i) = .reasonForChangeId
                        sData(26, i) = .reasonForChangeDescr
                        sData(31, i) = .addressType
                        sData(27, i) = .mailAddress1
                        sData(28, i) = .mailAddress2
                        sData(29, i) = .mailAddress3
                        sData(30, i) = .mailAddress4
                        sData(32, i) = .houseFraction
                        sData(33, i) = .shouseFraction
                        sData(34, i) = .spanHouseNum
                        sData(35, i) = .unit
                        sData(36, i) = .spouseSocSecNumber
                        sData(37, i) = .Name1
                        sData(38, i) = .Name2
                        sData(39, i) = .Name3
                        sData(40, i) = .Cont1
                        sData(41, i) = .Cont2
                        sData(42, i) = .zip_ckDig
                        sData(43, i) = .zip_Plus2
                        sData(44, i) = .badCheck


                    End With

                    mcolParty.Add(oParty, CStr(oParty.partyId))
                Else

                    ' A repeated id is served from the Party already cached under that key, using
                    ' the same row layout. The late-bound With relies on Option Strict Off.
                    With mcolParty(CStr(lPartyID(i)))
                        sData(0, i) = .name
                        sData(1, i) = .nameSuffix
                        sData(2, i) = .attentionLine
                        sData(3, i) = .streetNumber
                        sData(4, i) = .streetDirection
                        sData(5, i) = .streetName
                        sData(6, i) = .streetSuffix
                        sData(7, i) = .zipCode
                        sData(8, i) = .city
                        sData(9, i) = .state
                        sData(10, i) = .country
                        sData(11, i) = .govEmployee
                        sData(12, i) = .bankruptcy
                        sData(13, i) = .socSecNumber
                        sData(14, i) = .phone
                        sData(15, i) = .optPhone
                        sData(16, i) = .optPhoneType
                        sData(17, i) = .emailAddress
                        sData(18, i) = .partyId
                        sData(19, i) = .firstName
                        sData(20, i) = .middleInitial
                        sData(21, i) = .lastName
                        sData(22, i) = .business
                        sData(23, i) = .streetSuffixDirection
                        sData(24, i) = .secondaryAddress
                        sData(25, i) = .reasonForChangeId
                        sData(26, i) = .reasonForChangeDescr
                        sData(31, i) = .addressType
                        sData(27, i) = .mailAddress1
                        sData(28, i) = .mailAddress2
                        sData(29, i) = .mailAddress3
                        sData(30, i) = .mailAddress4
                        sData(32, i) = .houseFraction
                        sData(33, i) = .shouseFraction
                        sData(34, i) = .spanHouseNum
                        sData(35, i) = .unit
                        sData(36, i) = .spouseSocSecNumber
                        sData(37, i) = .Name1
                        sData(38, i) = .Name2
                        sData(39, i) = .Name3
                        sData(40, i) = .Cont1
                        sData(41, i) = .Cont2
                        sData(42, i) = .zip_ckDig
                        sData(43, i) = .zip_Plus2
                        sData(44, i) = .badCheck
                    End With

                End If

            End If

        Next i

        getAllInfoInArray = True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfoInArray", msOBJECTNAME)
L1:
        oParty = Nothing
    End Function


    ''' <summary>
    ''' Copies the core name, address and contact values into the caller's variables, keeping
    ''' numeric codes as integers. lErrNo and sErrDescr are ByVal, so nothing comes back through
    ''' them; any exception goes to ErrHandle and the function still returns True.
    ''' </summary>
    Public Function fillInfo1(ByRef sName As String, ByRef iNameSuffix As Integer, ByRef sAttnLine As String, ByRef sStreetNumber As String, ByRef iStreetDir As Integer, ByRef sStreetName As String, ByRef iStreetSuffix As Integer, ByRef sZipCode As String, ByRef sCity As String, ByRef iState As Integer, ByRef iCountry As Integer, ByRef iGovEmployee As Integer, ByRef iBankruptcy As Integer, ByRef sSocSecNo As String, ByRef sPhoneNo As String, ByRef sOptPhoneNo As String, ByRef iOptPhoneType As Integer, ByRef sEmailAddress As String, ByRef lPartyID As Integer, ByRef sPartyFirstName As String, ByRef sPartyMiddleInit As String, ByRef sPartyLastName As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        Try


            sName = Me.name
            iNameSuffix = Me.nameSuffix
            sAttnLine = Me.attentionLine
            sStreetNumber = Me.streetNumber
            iStreetDir = Me.streetDirection
            sStreetName = Me.streetName
            iStreetSuffix = Me.streetSuffix
            sZipCode = Me.zipCode
            sCity = Me.city
            iState = Me.state
            iCountry = Me.country
            iGovEmployee = Me.govEmployee
            iBankruptcy = Me.bankruptcy
            sSocSecNo = Me.socSecNumber
            sPhoneNo = Me.phone
            sOptPhoneNo = Me.optPhone
            iOptPhoneType = Me.optPhoneType
            sEmailAddress = Me.emailAddress
            lPartyID = Me.partyId
            sPartyFirstName = Me.firstName
            sPartyMiddleInit = Me.middleInitial
            sPartyLastName = Me.lastName


        Catch ex As Exception

            ErrHandle(ex)

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Companion to fillInfo1 for the remaining fields. Name1 to Name3 come back trimmed, Cont1 and
    ''' Cont2 become Booleans that are True only for "C", and iNSFValue receives the bankruptcy
    ''' value along with the current HasChanged state.
    ''' </summary>
    Public Function fillInfo2(ByRef iBusAddress As Integer, _
                              ByRef sStreetSuffixDirection As Integer, _
                              ByRef sSecondaryAddress As String, _
                              ByRef lreasonForChangeId As Integer, _
                              ByRef sReasonForChangeDescr As String, _
                              ByRef laddressType As Integer, _
                              ByRef smailAddress1 As String, _
                              ByRef smailAddress2 As String, _
                              ByRef smailAddress3 As String, _
                              ByRef smailAddress4 As String, _
                              ByRef lhouseFraction As Integer, _
                              ByRef lshouseFraction As Integer, _
                              ByRef sspanHouseNum As String, _
                              ByRef sunit As String, _
                              ByRef sspouseSocSecNumber As String, _
                              ByRef sName1 As String, _
                              ByRef sName2 As String, _
                              ByRef sName3 As String, _
                              ByRef sCont1 As Boolean, _
                              ByRef sCont2 As Boolean, _
                              Optional ByRef bPartyChanged As Boolean = False, _
                              Optional ByRef iNSFValue As Integer = 0, _
                              Optional ByVal iNSFFeeValue As Integer = 0, _
                              Optional ByVal lErrNo As Integer = 0, _
                              Optional ByVal sErrDescr As String = "" _
                              ) As Boolean

        Try

            iBusAddress = Me.business
            sStreetSuffixDirection = Me.streetSuffixDirection
            sSecondaryAddress = Me.secondaryAddress
            lreasonForChangeId = Me.reasonForChangeId
            sReasonForChangeDescr = Me.reasonForChangeDescr
            ' IIf evaluates both branches and returns an Object. laddressType is 2 only when the
            ' text of addressType is a single space; otherwise it is addressType itself.
            laddressType = IIf(Me.addressType.ToString = " ", 2, Me.addressType)
            smailAddress1 = Me.mailAddress1
            smailAddress2 = Me.mailAddress2
            smailAddress3 = Me.mailAddress3
            smailAddress4 = Me.mailAddress4
            lhouseFraction = Me.houseFraction
            lshouseFraction = Me.shouseFraction
            sspanHouseNum = Me.spanHouseNum
            sunit = Me.unit
            sspouseSocSecNumber = Me.spouseSocSecNumber
            sName1 = Me.Name1.Trim
            sName2 = Me.Name2.Trim
            sName3 = Me.Name3.Trim

            If Me.Cont1 = "C" Then
                sCont1 = True
            Else
                sCont1 = False
            End If

            If Me.Cont2 = "C" Then
                sCont2 = True
            Else
                sCont2 = False
            End If

            iNSFValue = Me.bankruptcy
            bPartyChanged = Me.HasChanged

        Catch ex As Exception

            ErrHandle(ex)

        End Try

        Return True

    End Function

    ''' <summary>
    ''' One-call form of fillInfo1 plus the first part of fillInfo2. Name suffix, street direction,
    ''' suffix, state and country come back as the text of their numeric codes, so state 21 arrives
    ''' as "21". Exceptions go to ErrHandle and the result is still True.
    ''' </summary>
    Public Function fillInfo(ByRef sName As String, _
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
                             ByRef lPartyID As Integer, _
                             ByRef sPartyFirstName As String, _
                             ByRef sPartyMiddleInit As String, _
                             ByRef sPartyLastName As String, _
                             ByRef iBusAddress As Integer, _
                             ByRef sStreetSuffixDirection As Integer, _
                             ByRef sSecondaryAddress As String, _
                             ByRef lreasonForChangeId As Integer, _
                             ByRef sReasonForChangeDescr As String, _
                             Optional ByRef bPartyChanged As Boolean = False, _
                             Optional ByRef iNSFValue As Integer = 0, _
                             Optional ByVal iNSFFeeValue As Integer = 0, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "" _
                             ) As Boolean

        Try
            sName = Me.name
            sNameSuffix = Me.nameSuffix
            sAttnLine = Me.attentionLine
            sStreetNumber = Me.streetNumber
            sStreetDir = Me.streetDirection
            sStreetName = Me.streetName
            sStreetSuffix = Me.streetSuffix
            sZipCode = Me.zipCode
            sCity = Me.city
            sState = Me.state
            sCountry = Me.country
            iGovEmployee = Me.govEmployee
            iBankruptcy = Me.bankruptcy
            sSocSecNo = Me.socSecNumber
            sPhoneNo = Me.phone
            sOptPhoneNo = Me.optPhone
            iOptPhoneType = Me.optPhoneType
            sEmailAddress = Me.emailAddress
            lPartyID = Me.partyId
            sPartyFirstName = Me.firstName
            sPartyMiddleInit = Me.middleInitial
            sPartyLastName = Me.lastName

            iBusAddress = Me.business
            sStreetSuffixDirection = Me.streetSuffixDirection
            sSecondaryAddress = Me.secondaryAddress
            lreasonForChangeId = Me.reasonForChangeId
            sReasonForChangeDescr = Me.reasonForChangeDescr

            iNSFValue = Me.bankruptcy
            bPartyChanged = Me.HasChanged

        Catch ex As Exception

            ErrHandle(ex)

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes caller values into the party through the setters, so length cuts, soundex and change
    ''' marks all apply, then sets or clears the NSF flag from iNSFValue.
    ''' </summary>
    Public Function storeInfo(ByVal sName As String, _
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
                              ByVal sStreetSuffixDirection As Integer, _
                              ByVal sSecondaryAddress As String, _
                              ByVal lreasonForChangeId As Integer, _
                              ByVal sReasonForChangeDescr As String, _
                              Optional ByRef lPartyID As Integer = 0, _
                              Optional ByRef iNSFValue As Integer = 0, _
                              Optional ByVal iNSFFeeValue As Integer = 0, _
                              Optional ByRef lErrNo As Integer = 0, _
                              Optional ByRef sErrDescr As String = "" _
                              ) As Boolean

        Try

            Me.name = sName
            Me.firstName = sFirstName
            Me.middleInitial = sMiddleInit
            ' lastName's setter recomputes soundexId from this value.
            Me.lastName = sLastName

            ' CInt throws on empty or non-numeric text. The Catch then skips every later
            ' assignment, while the fields set above keep their new values, and the function
            ' returns False.
            Me.nameSuffix = CInt(sNameSuffix)
            Me.business = iBusAddress
            Me.attentionLine = sAttnLine
            Me.streetNumber = sStreetNumber
            Me.streetDirection = CInt(sStreetDir)
            Me.streetName = sStreetName
            Me.streetSuffix = CInt(sStreetSuffix)
            Me.zipCode = sZipCode
            Me.city = sCity
            Me.state = CInt(sState)
            Me.country = CInt(sCountry)
            Me.govEmployee = iGovEmployee
            ' bankruptcy is written here, and at the end it may be replaced by iNSFValue once
            ' storeNSFFlag succeeds.
            Me.bankruptcy = iBankruptcy
            Me.socSecNumber = sSocSecNo
            Me.phone = sPhoneNo
            Me.optPhone = sOptPhoneNo
            Me.optPhoneType = iOptPhoneType
            Me.emailAddress = sEmailAddress
            Me.streetSuffixDirection = sStreetSuffixDirection
            Me.secondaryAddress = sSecondaryAddress
            Me.reasonForChangeId = lreasonForChangeId
            Me.reasonForChangeDescr = sReasonForChangeDescr

            ' storeNSFFlag creates the NSF flag when iNSFValue equals NSFFLAgValue.SET and marks
            ' it deleted otherwise. When it returns False, the earlier bankruptcy value stays, the
            ' error is left in lErrNo, and the function still returns True.
            If storeNSFFlag(iNSFValue, iNSFFeeValue, lErrNo, sErrDescr) = True Then
                Me.bankruptcy = iNSFValue
            End If
        Catch ex As Exception

            ErrHandle(ex)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Stores every field from the grouped arrays and separate arguments. A failure partway
    ''' through leaves the later fields unchanged and still returns True.
    ''' </summary>
    Public Function storeInfo1(ByVal sArray() As String, ByVal iNameSuffix As Integer, ByVal iStreetDir As Integer, ByVal iStreetSuffix As Integer, ByVal iState As Integer, ByVal iCountry As Integer, ByVal iGovEmployee As Integer, ByVal iBankruptcy As Integer, ByVal sArrayPhoneSoc() As String, ByVal iOptPhoneType As Integer, ByVal sFirstName As String, ByVal sMiddleInit As String, ByVal sLastName As String, ByVal iBusAddress As Integer, ByVal sStreetSuffixDirection As Integer, ByVal sSecondaryAddress As String, ByVal iReasonForChangeId As Integer, ByVal sReasonForChangeDescr As String, ByVal iAddressType As Integer, ByVal sArryAddress() As String, ByVal iHouseFraction As Integer, ByVal iSHouseFraction As Integer, ByVal sunit As String, ByVal iPhoneType As Integer, Optional ByVal iPartyID As Integer = 0, Optional ByVal iNSFValue As Integer = 0, Optional ByVal iNSFFeeValue As Integer = 0, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "", Optional ByVal sSoundexId As String = "") As Boolean

        Try
            Me.name = sArray(0)
            Me.firstName = sFirstName
            Me.middleInitial = sMiddleInit
            Me.lastName = sLastName
            Me.nameSuffix = iNameSuffix
            Me.business = iBusAddress
            Me.attentionLine = sArray(1).Trim
            Me.streetNumber = sArray(2).Trim
            Me.streetDirection = iStreetDir
            Me.streetName = sArray(3).Trim
            Me.streetSuffix = iStreetSuffix
            Me.city = sArray(4).Trim
            Me.zipCode = sArray(5).Trim
            Me.state = iState
            Me.country = iCountry
            Me.govEmployee = iGovEmployee
            Me.bankruptcy = iBankruptcy
            Me.phone = sArrayPhoneSoc(0)
            Me.optPhone = sArrayPhoneSoc(1)
            Me.socSecNumber = sArrayPhoneSoc(2)
            Me.spouseSocSecNumber = sArrayPhoneSoc(3)
            Me.optPhoneType = iOptPhoneType
            Me.PhoneType = iPhoneType
            Me.emailAddress = sArray(6)
            Me.streetSuffixDirection = sStreetSuffixDirection
            Me.secondaryAddress = sSecondaryAddress
            Me.reasonForChangeId = iReasonForChangeId
            Me.reasonForChangeDescr = sReasonForChangeDescr
            Me.addressType = iAddressType
            Me.mailAddress1 = sArryAddress(0).Trim
            Me.mailAddress2 = sArryAddress(1).Trim
            Me.mailAddress3 = sArryAddress(2).Trim
            Me.mailAddress4 = sArryAddress(3).Trim
            Me.houseFraction = iHouseFraction
            ' soundexId is assigned after lastName, so the caller's sSoundexId replaces the value
            ' lastName's setter just computed. When the argument is omitted, its default replaces
            ' it.
            Me.soundexId = sSoundexId
            Me.shouseFraction = iSHouseFraction
            Me.spanHouseNum = sArryAddress(4).Trim
            Me.unit = sunit.Trim

            Me.Name1 = sArray(7)
            Me.Name2 = sArray(8)
            Me.Name3 = sArray(9)


            ' Only the exact text "1" turns a Cont switch on and stores "C". Anything else,
            ' including "True", stores a space.
            If sArray(10) = "1" Then
                Me.Cont1 = "C"
            Else
                Me.Cont1 = " "
            End If

            If sArray(11) = "1" Then
                Me.Cont2 = "C"
            Else
                Me.Cont2 = " "
            End If

            ' As in storeInfo, a successful NSF flag update makes iNSFValue the final bankruptcy
            ' value. lErrNo is ByVal here, so a flag error is not passed back to the caller.
            If storeNSFFlag(iNSFValue, iNSFFeeValue, lErrNo, sErrDescr) = True Then
                Me.bankruptcy = iNSFValue
            End If

        Catch ex As Exception

            ErrHandle(ex)

        End Try

        Return True

    End Function
    ''' <summary>
    ''' Joins number, direction, name and suffix with single spaces, using the numeric codes for
    ''' direction and suffix, so "12", 0, "Main", 3 gives "12 0 Main 3". The join is not trimmed,
    ''' and the state comes back as the text of its code.
    ''' </summary>
    Public Function fillOwnerInfo(ByRef sOwnerName As String, ByRef sOwnerAddress As String, ByRef sOwnerCity As String, ByRef sOwnerState As String, ByRef sOwnerZip As String) As Boolean


        sOwnerName = Me.name
        sOwnerAddress = Me.streetNumber & " " & Me.streetDirection & " " & Me.streetName & " " & Me.streetSuffix
        sOwnerZip = Me.zipCode
        sOwnerCity = Me.city
        sOwnerState = Me.state

        Return True

    End Function
    ''' <summary>
    ''' Fills a four-row caption: row 0 the reason-for-change value, row 1 the name, row 2 the
    ''' address line in upper case, and row 3 city, state code and zip. The code lookups are rebuilt
    ''' from system types for iTaxYear on every call.
    ''' </summary>
    Public Function fillInfoForCaptionDisplay(ByRef sData(,) As String, _
                                              ByRef lPartyID As Integer, _
                                              Optional ByRef lErrNo As Integer = 0, _
                                              Optional ByRef sErrDescr As String = "", _
                                              Optional ByVal iTaxYear As Integer = 0 _
                                              ) As Boolean
        On Error GoTo L0

        fillInfoForCaptionDisplay = False

        Dim sTemp As String
        Dim sKey As String
        Dim dtEffDate As Date
        Dim lStateColl As New Collection
        Dim lReasonColl As New Collection
        Dim lDirColl As New Collection
        Dim lSuffixColl As New Collection
        Dim lHouseColl As New Collection

        ' A tax year of 0 means the appraisal-calendar year of the current timestamp is used.
        If iTaxYear = 0 Then

            goOSInfo.getCurrentTimeStamp(0, "")

            If goCalendar.getTaxYearByComponentTypeId(goOSInfo.dtCurrTimeStamp, CalendarType.APPRAISALCALENDARTYPE, iTaxYear, lErrNo, sErrDescr) = False Then
                Exit Function
            End If

        End If

        ' Each lookup maps the text of a sysTypeId to its typeCode, and a code with no entry is
        ' simply left out of the address. The reason lookup also maps each description to its
        ' systypevalue1.
        fillCollection(iTaxYear, SorcCode.PartySubAddressType, lStateColl)
        fillCollection(iTaxYear, SorcCode.StreetSuffixcode, lSuffixColl)
        fillCollection(iTaxYear, SorcCode.PartySubAddressStreetDirections, lDirColl)
        fillCollection(iTaxYear, SorcCode.ReasonForChangeCode, lReasonColl)
        fillCollection(iTaxYear, SorcCode.PartySubAddressFractionalCode, lHouseColl)

        ReDim sData(3, 0)

        sData(1, 0) = Me.name

        ' A positive addressType builds the street form. Example: streetNumber "12", no fractions,
        ' empty spanHouseNum, direction found as "N", streetName "Main", suffix found as "ST" and
        ' unit "4" give "12   N MAIN ST UNIT 4" after the upper-casing. The run of spaces comes
        ' from the separators around the empty parts and is not squeezed.
        If Me.addressType > 0 Then

            sTemp = Me.streetNumber & " "

            If checkCollection(lHouseColl, Me.houseFraction) Then
                sTemp = sTemp & lHouseColl(Me.houseFraction.ToString) & " "
            End If

            sTemp = sTemp & " " & Trim(Me.spanHouseNum.ToString) & " "

            If checkCollection(lHouseColl, Me.shouseFraction) Then
                sTemp = sTemp & lHouseColl(Me.shouseFraction.ToString) & " "
            End If

            If checkCollection(lDirColl, Me.streetDirection) Then
                sTemp = sTemp & lDirColl(Me.streetDirection.ToString) & " "
            End If

            sTemp = sTemp & Trim(Me.streetName.ToString) & " "

            If checkCollection(lSuffixColl, Me.streetSuffix) Then
                sTemp = sTemp & lSuffixColl(Me.streetSuffix.ToString) & " "
            End If

            ' streetSuffixDirection is appended as its number, without a lookup, and only when
            ' nonzero.
            If Me.streetSuffixDirection <> 0 Then
                sTemp = sTemp & Me.streetSuffixDirection & " "
            End If

            If Me.unit.Trim <> "" Then
                sTemp = sTemp & "UNIT " & Me.unit.Trim
            End If

        ElseIf Me.mailAddress1 <> "" Then
            ' Without a street form, the four trimmed mail lines are joined with single spaces.
            ' When addressType is not positive and mailAddress1 is empty, sTemp stays Nothing and
            ' row 2 becomes an empty string.
            sTemp = Me.mailAddress1.Trim & " " & Me.mailAddress2.Trim & " " & Me.mailAddress3.Trim & " " & Me.mailAddress4.Trim
        End If

        If Not sTemp Is Nothing Then
            sData(2, 0) = sTemp.Trim.ToUpper
        Else
            sData(2, 0) = ""
        End If

        sTemp = ""
        ' A zip longer than five characters gets a hyphen after the fifth, so "123456789" becomes
        ' "12345-6789". Five characters or fewer are kept as they are.
        If Me.zipCode.Trim.Length > 5 Then
            sTemp = Mid(Me.zipCode.Trim, 1, 5) & "-" & Mid(Me.zipCode, 6)
        Else
            sTemp = Me.zipCode.Trim
        End If

        ' When the state code has no entry, the row reads "city, zip" with no state.
        If checkCollection(lStateColl, Me.state) Then
            sData(3, 0) = Me.city.Trim & ", " & lStateColl(Me.state.ToString) & " " & sTemp
        Else
            sData(3, 0) = Me.city.Trim & ", " & sTemp
        End If

        ' Two-step lookup: the reason id gives its description, and the description gives the
        ' value fillCollection stored under it. For example, id 7 with description "Sale" and
        ' value "S" puts "S" in row 0. An id with no entry leaves row 0 unset.
        If checkCollection(lReasonColl, Me.reasonForChangeId) Then
            sKey = lReasonColl(Me.reasonForChangeId.ToString)
            sData(0, 0) = lReasonColl(sKey)
        End If

        lPartyID = Me.partyId

        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "fillInfoForCaptionDisplay", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Passes colTemp to freeCollection, then refills it from goSysType for one category and year,
    ''' reading goSysType.colSystype from index 1. When getAllTypes fails it returns False with
    ''' nothing added. Collection.Add raises on a repeated key, such as two reason types sharing a
    ''' description; there is no handler here, so the error goes to the caller's On Error target.
    ''' </summary>
    Private Function fillCollection(ByVal miTaxYear As Integer, ByVal iCategory As Integer, ByRef colTemp As Collection) As Boolean
        fillCollection = False
        freeCollection(colTemp)
        With goSysType
            If .getAllTypes(iCategory, miTaxYear, 0, "") = True Then

                With goSysType.colSystype

                    For iIndex As Integer = 1 To .Count

                        With .Item(iIndex)

                            Dim sCode As String = .typeCode
                            Dim sDesc As String = .descr
                            Dim sKey As Integer = .sysTypeId
                            Dim sValue1 As String = .systypevalue1

                            If Not colTemp Is Nothing Then
                                If iCategory = SorcCode.ReasonForChangeCode Then
                                    colTemp.Add(sDesc, CStr(sKey))
                                    colTemp.Add(sValue1, sDesc)
                                Else
                                    colTemp.Add(sCode, CStr(sKey))
                                End If
                            End If

                        End With

                    Next

                End With


                fillCollection = True
            End If
        End With

    End Function

    ''' <summary>
    ''' Simpler caption with no lookups. Direction, suffix and suffix direction appear as numbers
    ''' and only when nonzero, row 3 is city, one space, state code, two spaces and zip, and row 0
    ''' is not set.
    ''' </summary>
    Public Function fillInfoForCaptionDisplay_old(ByRef sData(,) As String, _
                                                  ByRef lPartyID As Integer, _
                                                  Optional ByRef lErrNo As Integer = 0, _
                                                  Optional ByRef sErrDescr As String = "" _
                                              ) As Boolean

        On Error GoTo L0

        fillInfoForCaptionDisplay_old = False

        Dim sTemp As String
        Dim dtEffDate As Date

        ReDim sData(3, 0)

        sData(1, 0) = Me.name

        sTemp = Me.streetNumber & " "
        If Me.streetDirection <> 0 Then
            sTemp = sTemp & Me.streetDirection & " "
        End If
        sTemp = sTemp & Me.streetName
        If Me.streetSuffix <> 0 Then
            sTemp = sTemp & Me.streetSuffix & " "
        End If
        If Me.streetSuffixDirection <> 0 Then
            sTemp = sTemp & Me.streetSuffixDirection & " "
        End If
        sData(2, 0) = sTemp

        sData(3, 0) = Me.city & " " & Me.state & "  " & Me.zipCode


        lPartyID = Me.partyId

        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "fillInfoForCaptionDisplay", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Returns one row of three columns: name, street line and city line. Each step trims what is
    ''' already there before adding a space and the next part, and a final trim drops outer spaces
    ''' left by empty parts, so "", "Main", 3 gives "Main 3".
    ''' </summary>
    Public Function obtainExcessInfo(ByRef sData(,) As String) As Boolean

        ReDim sData(0, 2)

        sData(0, 0) = Me.name
        sData(0, 1) = Me.streetNumber
        sData(0, 1) = Trim(sData(0, 1)) & " " & Me.streetName
        sData(0, 1) = Trim(sData(0, 1)) & " " & Me.streetSuffix
        sData(0, 1) = Trim(sData(0, 1))

        sData(0, 2) = Me.city
        sData(0, 2) = Trim(sData(0, 2)) & " " & Me.state
        sData(0, 2) = Trim(sData(0, 2)) & " " & Me.zipCode
        sData(0, 2) = Trim(sData(0, 2))

        Return True

    End Function
    ''' <summary>
    ''' Builds the same street and city lines as obtainExcessInfo but returns them through separate
    ''' arguments. There is no final trim, so an empty zip leaves a trailing space on the city line.
    ''' </summary>
    Public Function obtainRefundInformation(ByRef sPartyName As String, _
                                            ByRef sPartyAddress As String, _
                                            ByRef sPartyAddress2 As String, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "" _
                                            ) As Boolean
        On Error GoTo L0


        sPartyName = Me.name
        sPartyAddress = Me.streetNumber
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetName
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetSuffix

        sPartyAddress2 = Me.city
        sPartyAddress2 = Trim(sPartyAddress2) & " " & Me.state
        sPartyAddress2 = Trim(sPartyAddress2) & " " & Me.zipCode


        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "obtainRefundInformation", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Same lines as obtainRefundInformation, and also returns the party id.
    ''' </summary>
    Public Function obtainCertifyPersonalPropertyInformation(ByRef lPartyID As Integer, _
                                                             ByRef sPartyName As String, _
                                                             ByRef sPartyAddress As String, _
                                                             ByRef sPartyAddress2 As String, _
                                                             Optional ByRef lErrNo As Integer = 0, _
                                                             Optional ByRef sErrDescr As String = "" _
                                                             ) As Boolean
        On Error GoTo L0


        lPartyID = Me.partyId

        sPartyName = Me.name
        sPartyAddress = Me.streetNumber
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetName
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetSuffix

        sPartyAddress2 = Me.city
        sPartyAddress2 = Trim(sPartyAddress2) & " " & Me.state
        sPartyAddress2 = Trim(sPartyAddress2) & " " & Me.zipCode


        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "obtainCertifyPersonalPropertyInformation", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Like obtainRefundInformation, but the street direction code sits between number and name.
    ''' City, state and zip come back separately as Object, so state arrives as a boxed Integer.
    ''' </summary>
    Public Function obtainExtractInformation(ByRef sPartyName As String, _
                                            ByRef sPartyAddress As String, _
                                            ByRef sPartyCity As Object, _
                                            ByRef sPartyState As Object, _
                                            ByRef sPartyZipCode As Object, _
                                            Optional ByRef lErrNo As Integer = 0, _
                                            Optional ByRef sErrDescr As String = "" _
                                            ) As Boolean
        On Error GoTo L0


        sPartyName = Me.name
        sPartyAddress = Me.streetNumber
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetDirection
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetName
        sPartyAddress = Trim(sPartyAddress) & " " & Me.streetSuffix

        sPartyCity = Me.city
        sPartyState = Me.state
        sPartyZipCode = Me.zipCode

        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "obtainExtractInformation", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Loads this party's flags for iTaxYear through a Flag keyed by partyId, so partyId must be
    ''' set first, then makes that Flag's colFlag the party's flag collection. Any flags created or
    ''' removed in memory but not yet persisted are dropped by the replacement.
    ''' </summary>
    Public Function getFlagInfo(ByVal iTaxYear As Integer, _
                                Optional ByRef lErrNo As Integer = 0, _
                                Optional ByRef sErrDescr As String = "" _
                                ) As Boolean

        On Error GoTo L0

        getFlagInfo = False

        Dim cFlag As New Flag

        cFlag.objectId = partyId
        ' A failed load leaves mcolFlag as it was and returns False. The private Unpack treats
        ' that as a failure only when lErrNo is nonzero.
        If cFlag.getInfo(iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        mcolFlag = cFlag.colFlag

        getFlagInfo = True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getFlagInfo", msOBJECTNAME)
L1:
        cFlag = Nothing

    End Function

    ''' <summary>
    ''' Saves the party as Base does, then its flags (createFlag, removeFlag, storeNSFFlag), as
    ''' RealProperty saves its own.
    ''' </summary>
    Public Overrides Function Persist(ByVal oTranConnect As CS.TranConnect, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, _
                                      ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = vbNullString) As Boolean
        ' Flags are saved only after the base record succeeds. A base failure returns False before
        ' any flag is touched.
        If Not MyBase.Persist(oTranConnect, iTaxYear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Return False
        Return persistFlag(dtEffDate, sUserId, lErrNo, sErrDescr)
    End Function

    ''' <summary>
    ''' Saves each flag in mcolFlag under the billing-calendar tax year for vEffDate. That year is
    ''' recomputed here and can differ from the iTaxYear passed to Persist.
    ''' </summary>
    Private Function persistFlag(ByRef vEffDate As Object, _
                                 ByRef sUserId As String, _
                                 Optional ByRef lErrNo As Integer = 0, _
                                 Optional ByRef sErrDescr As String = "" _
                                 ) As Boolean
        On Error GoTo L0

        Dim iTaxYear As Integer
        Dim cFlag As Flag

        If goCalendar.getTaxYearByComponentTypeId(vEffDate, CalendarType.BILLINGCALENDARTYPE, _
            iTaxYear, lErrNo, sErrDescr) = False Then Exit Function

        ' Every flag is stamped with the current partyId and object name just before saving, so
        ' flags added before createNew picked an id still get the final one. Flags marked deleted
        ' by removeFlag are still in the collection and go through persist as well. The loop stops
        ' at the first failure, and flags handled before it are not revisited.
        For Each cFlag In mcolFlag
            With cFlag
                .objectId = partyId
                .objectType = msOBJECTNAME

                If .persist(moTranConnect, iTaxYear, vEffDate, sUserId, lErrNo, sErrDescr) = False Then Exit Function
            End With
        Next

        persistFlag = True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "persistFlag", msOBJECTNAME)
L1:
        cFlag = Nothing

    End Function

    ''' <summary>
    ''' Adds or refreshes the flag of iFlagType for the billing-calendar tax year of the current
    ''' timestamp. The note, duration, origin and removability are passed on to storeFlag, with 0
    ''' for the remaining value.
    ''' </summary>
    Public Function createFlag(ByVal iFlagType As Integer, _
                               ByVal sNote As String, _
                               Optional ByRef iDuration As Integer = 0, _
                               Optional ByRef iFlagOrigin As Integer = 0, _
                               Optional ByRef iUserRemovable As Integer = 0, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "" _
                               ) As Boolean

        On Error GoTo L0

        createFlag = False

        Dim iTaxYear As Integer

        If goCalendar.getTaxYearByComponentTypeId(goOSInfo.getCurrentTimeStamp(0, ""), _
            CalendarType.BILLINGCALENDARTYPE, _
            iTaxYear, lErrNo, sErrDescr) = False Then Exit Function


        Dim cFlag As Flag
        Dim bNew As Boolean

        ' There is at most one flag per type. An existing flag of this type is updated in place
        ' rather than duplicated; one marked deleted is made live again first.
        If checkCollection(mcolFlag, CStr(iFlagType)) = False Then
            cFlag = New Flag
            bNew = True
        Else
            cFlag = mcolFlag.Item(CStr(iFlagType))
            ' The existing flag is revived before storeFlag runs, so it stays revived even if
            ' storeFlag then fails.
            mcolFlag.Item(CStr(iFlagType)).IsDeleted = False
        End If

        If cFlag.storeFlag(iTaxYear, iFlagType, sNote, iDuration, iFlagOrigin, iUserRemovable, _
            0, lErrNo, sErrDescr) = False Then Exit Function

        ' Only a new flag is added, keyed by the text of its flagType after storeFlag. A new flag
        ' whose storeFlag call fails is never added.
        If bNew = True Then
            If mcolFlag Is Nothing Then mcolFlag = New Collection
            mcolFlag.Add(cFlag, CStr(cFlag.flagType))
        End If

        createFlag = True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "createFlag", msOBJECTNAME)
L1:
        cFlag = Nothing

    End Function

    ''' <summary>
    ''' Marks the flag deleted instead of removing it, so persistFlag still sees it. A type that is
    ''' absent or already deleted is left alone, and the result is still True.
    ''' </summary>
    Public Function removeFlag(ByVal iFlagType As Integer, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "" _
                               ) As Boolean
        On Error GoTo L0


        removeFlag = False

        If flagExists(iFlagType, lErrNo, sErrDescr) _
                    AndAlso mcolFlag.Count > 0 Then

            mcolFlag.Item(CStr(iFlagType)).IsDeleted = True

        End If

        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "removeFlag", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' True only when a flag of that type is in mcolFlag and not marked deleted.
    ''' </summary>
    Public Function flagExists(ByVal iFlagType As Integer, _
                               Optional ByRef lErrNo As Integer = 0, _
                               Optional ByRef sErrDescr As String = "" _
                               ) As Boolean
        flagExists = False

        If checkCollection(mcolFlag, CStr(iFlagType)) = True Then
            flagExists = Not mcolFlag.Item(CStr(iFlagType)).IsDeleted
        End If

    End Function
    ''' <summary>
    ''' Turns the NSF flag on or off from iNSFValue. NSFFLAgValue.SET creates it with a fixed system
    ''' note, duration 0 and SET for both origin and removability; any other value marks it deleted
    ''' through removeFlag. iNSFValue itself is not changed here.
    ''' </summary>
    Public Function storeNSFFlag(ByRef iNSFValue As Integer, Optional ByVal iFEEFlagState As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo L0

        storeNSFFlag = False

        If iNSFValue = NSFFLAgValue.SET Then


            If Me.createFlag(FlagType.NSF, "This Flag is created by System", 0, NSFFLAgValue.SET, NSFFLAgValue.SET, lErrNo, sErrDescr) = False Then
                Exit Function
            End If

        Else ' Not Set

            If Me.removeFlag(FlagType.NSF, lErrNo, sErrDescr) = False Then
                Exit Function
            End If

        End If


        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "storeNSFFlag", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Sets iFlagStage to FlagValue.ONSTAGE when a live flag of iFlagType exists. Otherwise the
    ''' caller's starting value stands, and the result is True either way.
    ''' </summary>
    Public Function fillFlag(ByRef iFlagStage As Integer, ByRef iFlagType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo L0

        fillFlag = False

        If Me.flagExists(iFlagType, lErrNo, sErrDescr) Then
            iFlagStage = FlagValue.ONSTAGE
        End If

        Return True

        Exit Function
L0:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "fillFlag", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Counts office-holder records that refer to lPartyID, taken from the argument rather than
    ''' this object's partyId. The count is the first cell of the returned data, converted from
    ''' text.
    ''' </summary>
    Public Function searchAttachedOfficeHolders(ByVal lPartyID As Integer, ByRef lCount As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        searchAttachedOfficeHolders = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.countPartyIdInOfficeHolder(lPartyID, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' sData(0, 0) must hold a number as text. Empty or non-numeric text makes the conversion
        ' raise an error, which is handled at L0.
        lCount = sData(0, 0)

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "searchAttachedOfficeHolders", msOBJECTNAME)

    End Function


    ''' <summary>
    ''' Same shape as searchAttachedOfficeHolders, counting unit records for lPartyID.
    ''' </summary>
    Public Function searchAttachedUnits(ByVal lPartyID As Integer, ByRef lCount As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        searchAttachedUnits = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.countPartyIdInUnit(lPartyID, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        lCount = sData(0, 0)

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "searchAttachedUnits", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Same shape again, counting spa unit records for lPartyID.
    ''' </summary>
    Public Function searchAttachedSpaUnits(ByVal lPartyID As Integer, ByRef lCount As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        searchAttachedSpaUnits = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.countPartyIdInSpaUnit(lPartyID, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        lCount = sData(0, 0)

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "searchAttachedSpaUnits", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Same shape again, counting TIF district records for lPartyID.
    ''' </summary>
    Public Function searchAttachedTifDistricts(ByVal lPartyID As Integer, ByRef lCount As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        searchAttachedTifDistricts = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.countPartyIdInTifDistrict(lPartyID, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        lCount = sData(0, 0)

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "searchAttachedTifDistricts", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Same shape again, counting lender profile records for lPartyID.
    ''' </summary>
    Public Function searchAttachedLenderProfiles(ByVal lPartyID As Integer, ByRef lCount As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        searchAttachedLenderProfiles = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.countPartyIdInLenderProfile(lPartyID, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        lCount = sData(0, 0)

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "searchAttachedLenderProfiles", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Returns the party history rows for a property through dtTable without unpacking any of them
    ''' into this object. The result is True whenever the query succeeds.
    ''' </summary>
    Public Function getAllPartiesByPropertyID(ByVal lPropertyID As Integer, _
                                                  ByRef dtTable As DataTable, _
                                                  Optional ByRef lErrNo As Integer = 0, _
                                                  Optional ByRef sErrDescr As String = "" _
                                                  ) As Boolean

        On Error GoTo L0
        getAllPartiesByPropertyID = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.getPartyHistoryByPropertyID(lPropertyID, sData, dtTable, _
                    lErrNo, sErrDescr) = False Then
            Exit Function
        End If


        If dtTable.Rows.Count > 0 Then
        End If

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getAllPartiesByPropertyID", msOBJECTNAME)

    End Function


    ''' <summary>
    ''' Fetches rows for this object's partyId as of dtEffDate into dtTable. The object's own values
    ''' are not updated.
    ''' </summary>
    Public Function getPartyInfoByPartyID(ByRef dtTable As DataTable, ByVal dtEffDate As Date, _
                                          Optional ByRef lErrNo As Integer = 0, _
                                          Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        getPartyInfoByPartyID = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.getPartyByPartyID(partyId, sData, dtTable, dtEffDate, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPartyInfoByPartyID", msOBJECTNAME)

    End Function

    ''' <summary>
    ''' Returns every party attached to Propertyid for the given tax year and date through dtTable.
    ''' Nothing is unpacked into this object.
    ''' </summary>
    Public Function getAllPartiesInfoByPropID(ByRef dtTable As DataTable, ByVal Propertyid As Integer, ByVal EffTaxYear As Integer, _
                                             ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, _
                                             Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo L0

        getAllPartiesInfoByPropID = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then Exit Function

        Dim sData(,) As String

        If goTranConnect.tran.getAllPartiesByPropID(Propertyid, sData, dtTable, dtEffDate, EffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True

        Exit Function

L0:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPartyInfoByPartyID", msOBJECTNAME)

    End Function


End Class
