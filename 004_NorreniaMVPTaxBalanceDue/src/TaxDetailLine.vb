''' <summary>
''' Holds one tax detail line: its ids, property, tax year, tax basis, tax set details id, fund flat
''' and net tax, discount, accrued amount and status. Each read-write property gets or sets one
''' field with no checks or side effects. The constructor zeroes the numbers and sets the status to
''' A. The effective date range is fixed when the object is created and can only be read.
''' </summary>
Public Class TaxDetailLine
    Dim mtaxDetailLineId As Int32
    Dim mTaxYear As Integer
    Dim mtaxDetailId As Int32
    Dim mtaxDetailId2 As Int32
    Dim mpropertyId As Int32
    Dim MTAXSETDETAILSID As Integer
    Dim MTAXBASIS As Integer

    Dim mfundFlatTax As Decimal
    Dim mfundNetTax As Decimal
    Dim mErnDiscount As Decimal
    Dim mAccrueIP As Decimal
    Dim mEffStatus As Char
    ''' <summary>
    ''' Set to the creation time of each instance, and no member changes it afterwards.
    ''' </summary>
    Dim mBegEffDate As Date = Now
    ''' <summary>
    ''' Open-ended end date, the same far-future date RollOver writes on its rows.
    ''' </summary>
    Dim mEndEffDate As Date = New Date(9999, 12, 31)

    ReadOnly Property EndEffDate() As Date
        Get
            Return mEndEffDate
        End Get
    End Property

    ReadOnly Property BegEffDate() As Date
        Get
            Return mBegEffDate
        End Get
    End Property

    ''' <summary>
    ''' Named EffState, but it reads and writes the status field, which starts as A.
    ''' </summary>
    Property EffState() As Char
        Get
            Return mEffStatus
        End Get
        Set(ByVal Value As Char)
            mEffStatus = Value
        End Set
    End Property

    Property TaxDetailLineID() As Int32
        Get
            Return mtaxDetailLineId
        End Get
        Set(ByVal Value As Int32)
            mtaxDetailLineId = Value
        End Set
    End Property

    Property TaxDetailID() As Int32
        Get
            Return mtaxDetailId
        End Get
        Set(ByVal Value As Int32)
            mtaxDetailId = Value
        End Set
    End Property

    Property TaxDetailID2() As Int32
        Get
            Return mtaxDetailId2
        End Get
        Set(ByVal Value As Int32)
            mtaxDetailId2 = Value
        End Set
    End Property

    Property PropertyID() As Int32
        Get
            Return mpropertyId
        End Get
        Set(ByVal Value As Int32)
            mpropertyId = Value
        End Set
    End Property

    Property FundFlatTax() As Decimal
        Get
            Return mfundFlatTax
        End Get
        Set(ByVal Value As Decimal)
            mfundFlatTax = Value
        End Set
    End Property

    Property FundNetTax() As Decimal
        Get
            Return mfundNetTax
        End Get
        Set(ByVal Value As Decimal)
            mfundNetTax = Value
        End Set
    End Property

    Property ErnDiscount() As Decimal
        Get
            Return mErnDiscount
        End Get
        Set(ByVal Value As Decimal)
            mErnDiscount = Value
        End Set
    End Property

    Property AccrueIP() As Decimal
        Get
            Return mAccrueIP
        End Get
        Set(ByVal Value As Decimal)
            mAccrueIP = Value
        End Set
    End Property

    Property TaxYear() As Integer
        Get
            Return mTaxYear
        End Get
        Set(ByVal Value As Integer)
            mTaxYear = Value
        End Set
    End Property
    Property TAXBASIS() As Integer
        Get
            Return MTAXBASIS
        End Get
        Set(ByVal Value As Integer)
            MTAXBASIS = Value
        End Set
    End Property
    Property TAXSETDETAILSID() As Integer
        Get
            Return MTAXSETDETAILSID
        End Get
        Set(ByVal Value As Integer)
            MTAXSETDETAILSID = Value
        End Set
    End Property
    Sub New()

        mtaxDetailLineId = 0
        mTaxYear = 0
        mtaxDetailId = 0
        mtaxDetailId2 = 0
        mpropertyId = 0
        MTAXSETDETAILSID = 0
        MTAXBASIS = 0

        mfundFlatTax = 0
        mfundNetTax = 0
        mErnDiscount = 0
        mAccrueIP = 0
        ' The Char field takes the one-letter string, so every new line starts with status A, the
        ' same status saveATC writes.
        mEffStatus = "A"


    End Sub

End Class
