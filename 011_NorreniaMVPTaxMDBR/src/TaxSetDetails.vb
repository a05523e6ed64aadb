' Holds one tax set detail record as a collection of named values. The constructor registers each
' key in the inherited mColProperties with a starting value, and each public property below reads
' or writes that collection by key. Every setter except FundAbbreviation's compares the incoming
' value with the stored one; only when they differ does it set HasChanged to True and store the
' value. Nothing in this class ever sets HasChanged back to False. Text getters call ToString on
' the stored object, while the numeric and Char getters rely on implicit conversion to the
' declared type, so the keys must be registered before any property is used.
Imports Norrenia.MVPTax.MD.CS
''' <summary>
''' Base supplies mColProperties, HasChanged, InitializeProperty and the ms-prefixed fields; none of
''' them is declared in this class, so every accessor here depends on Base having created
''' mColProperties by the time MyBase.New returns.
''' </summary>
Public Class TaxSetDetails

    Inherits Base


    ''' <summary>
    ''' The Base constructor runs first so the inherited members exist. The object name and
    ''' effective-dating value are then assigned, and every key read by an accessor below is
    ''' registered. Each InitializeProperty call passes a key, a starting value of 0 for numeric
    ''' keys or a one-space string for text keys, and an m-prefixed name.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Both ms-prefixed fields are inherited, and they are assigned before any
        ' InitializeProperty call, so they already hold these values while the keys are being
        ' registered.
        Me.msOBJECTNAME = "TaxSetDetails"
        Me.msEffectiveDating = "TaxYear"
        ' Numeric keys start as the Integer 0. A new object therefore reads PrintOrder as 0 and
        ' TaxRate as Decimal 0 until something is assigned.
        Me.InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Me.InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Me.InitializeProperty("TaxSetCode", 0, "mtaxSetCode")
        ' The key is the lowercase "id", not the property name. TaxSetDetailId reads and writes
        ' this key, so any new code must use "id" as well.
        Me.InitializeProperty("id", 0, "mtaxSetDetailsId")
        Me.InitializeProperty("FundProfileId", 0, "mFundProfileID")
        ' Text keys start as a single space rather than an empty string. A fresh object's LongName
        ' returns " ", so assigning " " is not a change, while assigning "" is one and sets
        ' HasChanged.
        Me.InitializeProperty("LongName", " ", "mLongName")
        Me.InitializeProperty("ShortName", " ", "mShortName")
        ' FileIndicator is exposed as a Char but registered with the one-space string; its getter
        ' converts that string to the space character on read.
        Me.InitializeProperty("FileIndicator", " ", "mfileIndicator")
        Me.InitializeProperty("PrintOrder", 0, "mprintOrder")
        Me.InitializeProperty("TaxRate", 0, "mtaxrate")
        Me.InitializeProperty("FundAbbreviation", " ", "mfundAbbreviation")
        ' IntPen, Discount1 and Discount2 are exposed as Decimal but start as the Integer 0, like
        ' TaxRate; their setters compare numerically against that Integer.
        Me.InitializeProperty("IntPen", 0, "mintrate")
        Me.InitializeProperty("Discount1", 0, "mdisc1rate")
        Me.InitializeProperty("Discount2", 0, "mdisc2rate")
        ' propertytype and billtype are Integer keys starting at 0, read and written only through
        ' their own accessors below.
        Me.InitializeProperty("propertytype", 0, "mpropertytype")
        Me.InitializeProperty("billtype", 0, "mbilltype")
        Me.InitializeProperty("userid", " ", "muserid")
        Me.InitializeProperty("effstatus", " ", "meffstatus")
        Me.InitializeProperty("longname", " ", "mlongname")
        Me.InitializeProperty("shortname", " ", "mshortname")
        Me.InitializeProperty("fundabbreviation", " ", "mfundabbreviation")
        Me.InitializeProperty("fileindicator", " ", "mfileindicator")
        ' Account keys come in blocks of four per family: drsign, crsign, dr, cr. There are plain,
        ' ob, offset, ip, i, p and disc families, 28 keys in all, and each starts as one space.
        Me.InitializeProperty("accountdrsign", " ", "maccountdrsign")
        Me.InitializeProperty("accountcrsign", " ", "maccountcrsign")
        Me.InitializeProperty("accountdr", " ", "maccountdr")
        Me.InitializeProperty("accountcr", " ", "maccountcr")
        Me.InitializeProperty("accountobdrsign", " ", "maccountobdrsign")
        Me.InitializeProperty("accountobcrsign", " ", "maccountobcrsign")
        Me.InitializeProperty("accountobdr", " ", "maccountobdr")
        Me.InitializeProperty("accountobcr", " ", "maccountobcr")
        Me.InitializeProperty("accountoffsetdrsign", " ", "maccountoffsetdrsign")
        Me.InitializeProperty("accountoffsetcrsign", " ", "maccountoffsetcrsign")
        Me.InitializeProperty("accountoffsetdr", " ", "maccountoffsetdr")
        Me.InitializeProperty("accountoffsetcr", " ", "maccountoffsetcr")
        Me.InitializeProperty("accountipdrsign", " ", "maccountipdrsign")
        Me.InitializeProperty("accountipcrsign", " ", "maccountipcrsign")
        Me.InitializeProperty("accountipdr", " ", "maccountipdr")
        Me.InitializeProperty("accountipcr", " ", "maccountipcr")
        Me.InitializeProperty("accountidrsign", " ", "maccountidrsign")
        Me.InitializeProperty("accounticrsign", " ", "maccounticrsign")
        Me.InitializeProperty("accountidr", " ", "maccountidr")
        Me.InitializeProperty("accounticr", " ", "maccounticr")
        Me.InitializeProperty("accountpdrsign", " ", "maccountpdrsign")
        Me.InitializeProperty("accountpcrsign", " ", "maccountpcrsign")
        Me.InitializeProperty("accountpdr", " ", "maccountpdr")
        Me.InitializeProperty("accountpcr", " ", "maccountpcr")
        Me.InitializeProperty("accountdiscdrsign", " ", "maccountdiscdrsign")
        Me.InitializeProperty("accountdisccrsign", " ", "maccountdisccrsign")
        Me.InitializeProperty("accountdiscdr", " ", "maccountdiscdr")
        Me.InitializeProperty("accountdisccr", " ", "maccountdisccr")
        ' checkinterest and checkpenalty sit between the two account sets. They are text keys
        ' starting as one space, not Boolean values.
        Me.InitializeProperty("checkinterest", " ", "mcheckinterest")
        Me.InitializeProperty("checkpenalty", " ", "mcheckpenalty")
        ' The p-prefixed keys repeat the same 28-key, seven-family layout with a leading p. Each
        ' has its own accessor, so writing a plain account key never touches its p-prefixed
        ' partner.
        Me.InitializeProperty("paccountdrsign", " ", "mpaccountdrsign")
        Me.InitializeProperty("paccountcrsign", " ", "mpaccountcrsign")
        Me.InitializeProperty("paccountdr", " ", "mpaccountdr")
        Me.InitializeProperty("paccountcr", " ", "mpaccountcr")
        Me.InitializeProperty("paccountobdrsign", " ", "mpaccountobdrsign")
        Me.InitializeProperty("paccountobcrsign", " ", "mpaccountobcrsign")
        Me.InitializeProperty("paccountobdr", " ", "mpaccountobdr")
        Me.InitializeProperty("paccountobcr", " ", "mpaccountobcr")
        Me.InitializeProperty("paccountoffsetdrsign", " ", "mpaccountoffsetdrsign")
        Me.InitializeProperty("paccountoffsetcrsign", " ", "mpaccountoffsetcrsign")
        Me.InitializeProperty("paccountoffsetdr", " ", "mpaccountoffsetdr")
        Me.InitializeProperty("paccountoffsetcr", " ", "mpaccountoffsetcr")
        Me.InitializeProperty("paccountipdrsign", " ", "mpaccountipdrsign")
        Me.InitializeProperty("paccountipcrsign", " ", "mpaccountipcrsign")
        Me.InitializeProperty("paccountipdr", " ", "mpaccountipdr")
        Me.InitializeProperty("paccountipcr", " ", "mpaccountipcr")
        Me.InitializeProperty("paccountidrsign", " ", "mpaccountidrsign")
        Me.InitializeProperty("paccounticrsign", " ", "mpaccounticrsign")
        Me.InitializeProperty("paccountidr", " ", "mpaccountidr")
        Me.InitializeProperty("paccounticr", " ", "mpaccounticr")
        Me.InitializeProperty("paccountpdrsign", " ", "mpaccountpdrsign")
        Me.InitializeProperty("paccountpcrsign", " ", "mpaccountpcrsign")
        Me.InitializeProperty("paccountpdr", " ", "mpaccountpdr")
        Me.InitializeProperty("paccountpcr", " ", "mpaccountpcr")
        Me.InitializeProperty("paccountdiscdrsign", " ", "mpaccountdiscdrsign")
        Me.InitializeProperty("paccountdisccrsign", " ", "mpaccountdisccrsign")
        Me.InitializeProperty("paccountdiscdr", " ", "mpaccountdiscdr")
        Me.InitializeProperty("paccountdisccr", " ", "mpaccountdisccr")
    End Sub
    ''' <summary>
    ''' Reads and writes the "id" key.
    ''' </summary>
    Public Property TaxSetDetailId() As Integer
        Get
            ' The stored object is returned through an implicit conversion to Integer; on a new
            ' object it is the registered 0.
            Return Me.mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            ' Compare before writing. Assigning the value already stored, such as 0 on a new
            ' object, leaves HasChanged as it was, while any different value sets HasChanged to
            ' True and replaces the stored one.
            If Me.mColProperties.Item("id") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("id") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same compare-then-store rule as TaxSetDetailId, keyed by "TaxSetCode". The getter converts
    ''' the stored object to Integer and returns 0 for a new object.
    ''' </summary>
    Public Property TaxSetCode() As Integer
        Get
            Return Me.mColProperties.Item("TaxSetCode")
        End Get
        Set(ByVal Value As Integer)
            If Me.mColProperties.Item("TaxSetCode") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("TaxSetCode") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting FundProfileId from 0 to 12 stores 12 and sets HasChanged. Setting 12 again
    ''' afterwards skips the write, and HasChanged stays True from the first assignment.
    ''' </summary>
    Public Property FundProfileId() As Integer
        Get
            Return Me.mColProperties.Item("FundProfileId")
        End Get
        Set(ByVal Value As Integer)
            If Me.mColProperties.Item("FundProfileId") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("FundProfileId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HasChanged is never reset here, so returning to the original value does not undo the flag.
    ''' Assigning 0, then 5, then 0 leaves the key at 0 with HasChanged still True.
    ''' </summary>
    Public Property PrintOrder() As Integer
        Get
            Return Me.mColProperties.Item("PrintOrder")
        End Get
        Set(ByVal Value As Integer)
            If Me.mColProperties.Item("PrintOrder") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("PrintOrder") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The key starts as the Integer 0, which the getter converts to Decimal 0. The setter's
    ''' comparison is numeric: assigning 0D to a new object is no change, while 0.015D is stored as
    ''' a Decimal and sets HasChanged.
    ''' </summary>
    Public Property TaxRate() As Decimal
        Get
            Return Me.mColProperties.Item("TaxRate")
        End Get
        Set(ByVal Value As Decimal)
            ' The stored value is an Object compared with a Decimal, so the comparison is by
            ' numeric value, not by type or scale.
            If Me.mColProperties.Item("TaxRate") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("TaxRate") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same numeric compare as TaxRate, keyed by "IntPen". A value equal in amount to the stored
    ''' one is not a change: if 1.5D is stored, assigning 1.50D leaves both the stored 1.5D and
    ''' HasChanged untouched.
    ''' </summary>
    Public Property IntPen() As Decimal
        Get
            Return Me.mColProperties.Item("IntPen")
        End Get
        Set(ByVal Value As Decimal)
            If Me.mColProperties.Item("IntPen") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("IntPen") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "Discount1" with the Decimal compare-then-store rule. A new object returns
    ''' 0, and this key is independent of Discount2.
    ''' </summary>
    Public Property Discount1() As Decimal
        Get
            Return Me.mColProperties.Item("Discount1")
        End Get
        Set(ByVal Value As Decimal)
            If Me.mColProperties.Item("Discount1") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("Discount1") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes "Discount2" on its own key. Setting Discount1 never compares against or
    ''' changes this value, and the reverse also holds.
    ''' </summary>
    Public Property Discount2() As Decimal
        Get
            Return Me.mColProperties.Item("Discount2")
        End Get
        Set(ByVal Value As Decimal)
            If Me.mColProperties.Item("Discount2") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("Discount2") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whatever this setter stores arrives through the Integer parameter, so after any successful
    ''' set the key holds an Integer; before that it holds the registered 0.
    ''' </summary>
    Public Property propertytype() As Integer
        Get
            Return Me.mColProperties.Item("propertytype")
        End Get
        Set(ByVal Value As Integer)
            If Me.mColProperties.Item("propertytype") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("propertytype") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same compare-then-store rule, keyed by "billtype"; a new object returns 0 and assigning 0 is
    ''' not a change.
    ''' </summary>
    Public Property billtype() As Integer
        Get
            Return Me.mColProperties.Item("billtype")
        End Get
        Set(ByVal Value As Integer)
            If Me.mColProperties.Item("billtype") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("billtype") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter calls ToString on the stored object, so it returns a String. On a new object,
    ''' assigning " " is no change, while assigning a name such as "General Fund" stores it and sets
    ''' HasChanged.
    ''' </summary>
    Public Property LongName() As String
        Get
            Return Me.mColProperties.Item("LongName").ToString
        End Get
        Set(ByVal Value As String)
            ' Both sides are compared as strings, so a new value equal in text to the stored one
            ' skips both the write and the flag.
            If Me.mColProperties.Item("LongName").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("LongName") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same string compare-then-store rule as LongName, on the separate "ShortName" key, which also
    ''' starts as " ".
    ''' </summary>
    Public Property ShortName() As String
        Get
            Return Me.mColProperties.Item("ShortName").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("ShortName").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("ShortName") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the stored object to Char. The registered " " yields the space
    ''' character, and a stored string longer than one character would yield only its first
    ''' character. After a changing assignment, the key holds the Char passed in rather than the
    ''' registered string.
    ''' </summary>
    Public Property FileIndicator() As Char
        Get
            Return Me.mColProperties.Item("FileIndicator")
        End Get
        Set(ByVal Value As Char)
            If Me.mColProperties.Item("FileIndicator") <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("FileIndicator") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This setter writes without comparing and never sets HasChanged. Changing only
    ''' FundAbbreviation leaves HasChanged as it was, and the getter still returns the new text.
    ''' </summary>
    Public Property FundAbbreviation() As String
        Get
            Return Me.mColProperties.Item("FundAbbreviation").ToString
        End Get
        Set(ByVal Value As String)
            ' The stored value is replaced on every assignment, even when it equals the current
            ' text.
            Me.mColProperties.Item("FundAbbreviation") = Value
        End Set
    End Property
    ''' <summary>
    ''' First of the 28 plain account accessors. Each wraps its same-named String key with the
    ''' compare-then-store rule, so a new object returns " " from every one of them.
    ''' </summary>
    Public Property accountdrsign() As String
        Get
            Return Me.mColProperties.Item("accountdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' accountcrsign is a separate key from accountdrsign; this class never compares the two or
    ''' keeps them in step.
    ''' </summary>
    Public Property accountcrsign() As String
        Get
            Return Me.mColProperties.Item("accountcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The assigned text is stored as given, with no format, length or sign check here. An empty
    ''' string, for example, replaces the initial " " and sets HasChanged.
    ''' </summary>
    Public Property accountdr() As String
        Get
            Return Me.mColProperties.Item("accountdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last member of the plain family of four; like the others, it only writes when the new text
    ''' differs from the stored text.
    ''' </summary>
    Public Property accountcr() As String
        Get
            Return Me.mColProperties.Item("accountcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the ob family, laid out like the plain family: drsign, crsign, dr, cr, each on its
    ''' own key.
    ''' </summary>
    Public Property accountobdrsign() As String
        Get
            Return Me.mColProperties.Item("accountobdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountobdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountobdrsign") = Value
            End If
        End Set
    End Property
    Public Property accountobcrsign() As String
        Get
            Return Me.mColProperties.Item("accountobcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountobcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountobcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "accountobdr", independent of "accountdr" above despite the shared stem.
    ''' </summary>
    Public Property accountobdr() As String
        Get
            Return Me.mColProperties.Item("accountobdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountobdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountobdr") = Value
            End If
        End Set
    End Property
    Public Property accountobcr() As String
        Get
            Return Me.mColProperties.Item("accountobcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountobcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountobcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the offset family of four, on keys prefixed "accountoffset".
    ''' </summary>
    Public Property accountoffsetdrsign() As String
        Get
            Return Me.mColProperties.Item("accountoffsetdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountoffsetdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountoffsetdrsign") = Value
            End If
        End Set
    End Property
    Public Property accountoffsetcrsign() As String
        Get
            Return Me.mColProperties.Item("accountoffsetcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountoffsetcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountoffsetcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same String compare-then-store rule on "accountoffsetdr"; a new object returns " ".
    ''' </summary>
    Public Property accountoffsetdr() As String
        Get
            Return Me.mColProperties.Item("accountoffsetdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountoffsetdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountoffsetdr") = Value
            End If
        End Set
    End Property
    Public Property accountoffsetcr() As String
        Get
            Return Me.mColProperties.Item("accountoffsetcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountoffsetcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountoffsetcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the ip family of four. Its keys share a stem with the i family below but are
    ''' distinct keys.
    ''' </summary>
    Public Property accountipdrsign() As String
        Get
            Return Me.mColProperties.Item("accountipdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountipdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountipdrsign") = Value
            End If
        End Set
    End Property
    Public Property accountipcrsign() As String
        Get
            Return Me.mColProperties.Item("accountipcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountipcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountipcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "accountipdr" only; setting it leaves "accountidr" unchanged.
    ''' </summary>
    Public Property accountipdr() As String
        Get
            Return Me.mColProperties.Item("accountipdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountipdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountipdr") = Value
            End If
        End Set
    End Property
    Public Property accountipcr() As String
        Get
            Return Me.mColProperties.Item("accountipcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountipcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountipcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the i family: idrsign, icrsign, idr, icr. Each accessor uses its exact key, so the
    ''' ip and i families never overlap.
    ''' </summary>
    Public Property accountidrsign() As String
        Get
            Return Me.mColProperties.Item("accountidrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountidrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountidrsign") = Value
            End If
        End Set
    End Property
    Public Property accounticrsign() As String
        Get
            Return Me.mColProperties.Item("accounticrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accounticrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accounticrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "accountidr"; assigning its current value, " " on a new object, leaves
    ''' HasChanged untouched.
    ''' </summary>
    Public Property accountidr() As String
        Get
            Return Me.mColProperties.Item("accountidr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountidr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountidr") = Value
            End If
        End Set
    End Property
    Public Property accounticr() As String
        Get
            Return Me.mColProperties.Item("accounticr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accounticr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accounticr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p family within the plain set. These keys are separate from the p-prefixed set
    ''' further down; for example, accountpdr and paccountdr are different keys.
    ''' </summary>
    Public Property accountpdrsign() As String
        Get
            Return Me.mColProperties.Item("accountpdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountpdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountpdrsign") = Value
            End If
        End Set
    End Property
    Public Property accountpcrsign() As String
        Get
            Return Me.mColProperties.Item("accountpcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountpcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountpcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "accountpdr"; a change here never alters "paccountpdr".
    ''' </summary>
    Public Property accountpdr() As String
        Get
            Return Me.mColProperties.Item("accountpdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountpdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountpdr") = Value
            End If
        End Set
    End Property
    Public Property accountpcr() As String
        Get
            Return Me.mColProperties.Item("accountpcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountpcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountpcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the disc family, the last of the seven plain families.
    ''' </summary>
    Public Property accountdiscdrsign() As String
        Get
            Return Me.mColProperties.Item("accountdiscdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdiscdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdiscdrsign") = Value
            End If
        End Set
    End Property
    Public Property accountdisccrsign() As String
        Get
            Return Me.mColProperties.Item("accountdisccrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdisccrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdisccrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same compare-then-store rule on "accountdiscdr"; the stored text is returned as is by the
    ''' getter.
    ''' </summary>
    Public Property accountdiscdr() As String
        Get
            Return Me.mColProperties.Item("accountdiscdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdiscdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdiscdr") = Value
            End If
        End Set
    End Property
    Public Property accountdisccr() As String
        Get
            Return Me.mColProperties.Item("accountdisccr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("accountdisccr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("accountdisccr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A String key, not a Boolean. The getter returns the stored text as is, so a new object
    ''' yields " " rather than an empty or false value.
    ''' </summary>
    Public Property checkinterest() As String
        Get
            Return Me.mColProperties.Item("checkinterest").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("checkinterest").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("checkinterest") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same text handling as checkinterest, on its own "checkpenalty" key, which also starts as "
    ''' ".
    ''' </summary>
    Public Property checkpenalty() As String
        Get
            Return Me.mColProperties.Item("checkpenalty").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("checkpenalty").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("checkpenalty") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Start of the p-prefixed set, which mirrors the plain account set family by family. Writes
    ''' here touch only p-prefixed keys, but any change sets the same HasChanged flag that the plain
    ''' accessors use.
    ''' </summary>
    Public Property paccountdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountcrsign() As String
        Get
            Return Me.mColProperties.Item("paccountcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountcrsign") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes "paccountdr", which is unrelated to "accountdr" and to "accountpdr".
    ''' </summary>
    Public Property paccountdr() As String
        Get
            Return Me.mColProperties.Item("paccountdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdr") = Value
            End If
        End Set
    End Property
    Public Property paccountcr() As String
        Get
            Return Me.mColProperties.Item("paccountcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p-prefixed ob family of four, on keys beginning "paccountob".
    ''' </summary>
    Public Property paccountobdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountobdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountobdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountobdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountobcrsign() As String
        Get
            Return Me.mColProperties.Item("paccountobcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountobcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountobcrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountobdr() As String
        Get
            Return Me.mColProperties.Item("paccountobdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountobdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountobdr") = Value
            End If
        End Set
    End Property
    Public Property paccountobcr() As String
        Get
            Return Me.mColProperties.Item("paccountobcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountobcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountobcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p-prefixed offset family, on keys beginning "paccountoffset".
    ''' </summary>
    Public Property paccountoffsetdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountoffsetdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountoffsetdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountoffsetdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountoffsetcrsign() As String
        Get
            Return Me.mColProperties.Item("paccountoffsetcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountoffsetcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountoffsetcrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountoffsetdr() As String
        Get
            Return Me.mColProperties.Item("paccountoffsetdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountoffsetdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountoffsetdr") = Value
            End If
        End Set
    End Property
    Public Property paccountoffsetcr() As String
        Get
            Return Me.mColProperties.Item("paccountoffsetcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountoffsetcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountoffsetcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p-prefixed ip family; its keys are distinct from the p-prefixed i family that
    ''' follows.
    ''' </summary>
    Public Property paccountipdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountipdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountipdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountipdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountipcrsign() As String
        Get
            Return Me.mColProperties.Item("paccountipcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountipcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountipcrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountipdr() As String
        Get
            Return Me.mColProperties.Item("paccountipdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountipdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountipdr") = Value
            End If
        End Set
    End Property
    Public Property paccountipcr() As String
        Get
            Return Me.mColProperties.Item("paccountipcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountipcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountipcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p-prefixed i family: paccountidrsign, paccounticrsign, paccountidr,
    ''' paccounticr.
    ''' </summary>
    Public Property paccountidrsign() As String
        Get
            Return Me.mColProperties.Item("paccountidrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountidrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountidrsign") = Value
            End If
        End Set
    End Property
    Public Property paccounticrsign() As String
        Get
            Return Me.mColProperties.Item("paccounticrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccounticrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccounticrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountidr() As String
        Get
            Return Me.mColProperties.Item("paccountidr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountidr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountidr") = Value
            End If
        End Set
    End Property
    Public Property paccounticr() As String
        Get
            Return Me.mColProperties.Item("paccounticr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccounticr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccounticr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The leading p combined with the p family gives keys such as "paccountpdrsign"; each accessor
    ''' must use that exact key.
    ''' </summary>
    Public Property paccountpdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountpdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountpdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountpdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountpcrsign() As String
        Get
            Return Me.mColProperties.Item("paccountpcrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountpcrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountpcrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountpdr() As String
        Get
            Return Me.mColProperties.Item("paccountpdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountpdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountpdr") = Value
            End If
        End Set
    End Property
    Public Property paccountpcr() As String
        Get
            Return Me.mColProperties.Item("paccountpcr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountpcr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountpcr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the p-prefixed disc family, the last four accessors in the class.
    ''' </summary>
    Public Property paccountdiscdrsign() As String
        Get
            Return Me.mColProperties.Item("paccountdiscdrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdiscdrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdiscdrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountdisccrsign() As String
        Get
            Return Me.mColProperties.Item("paccountdisccrsign").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdisccrsign").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdisccrsign") = Value
            End If
        End Set
    End Property
    Public Property paccountdiscdr() As String
        Get
            Return Me.mColProperties.Item("paccountdiscdr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdiscdr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdiscdr") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last accessor of the p-prefixed set. Assigning its current value, " " on a new object,
    ''' leaves HasChanged untouched, while any other text is stored and sets the flag.
    ''' </summary>
    Public Property paccountdisccr() As String
        Get
            Return Me.mColProperties.Item("paccountdisccr").ToString
        End Get
        Set(ByVal Value As String)
            If Me.mColProperties.Item("paccountdisccr").ToString <> Value Then
                Me.HasChanged = True
                Me.mColProperties.Item("paccountdisccr") = Value
            End If
        End Set
    End Property

End Class
