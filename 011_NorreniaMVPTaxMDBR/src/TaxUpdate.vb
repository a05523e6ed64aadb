' Holds one tax calculation row for a property (assessed land and building, months, processed and
' new-construction dates) with a begin and end tax year, stored in the property collection
' inherited from Base. The constructor registers each value under a key, and each typed property
' reads and writes mColProperties by that same key. Most setters flag HasChanged only when the
' value actually changes. The two date setters flag every assignment, and TaxCalcID never flags.
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS

Imports System.Data.OracleClient


Public Class TaxUpdate
    Inherits Base
    Private mcolTaxCollectorsProfile As Collection

    ''' <summary>
    ''' The first argument of each call is the key the properties below look up, so the two must be
    ''' renamed together; begTaxYear and endTaxYear have no typed property in this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "TaxUpdate"
        msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mtaxCalculationId")

        InitializeProperty("PropertyID", 0, "mpropertyId")
        InitializeProperty("TaxDetailType", 0, "mtaxDetailType")
        InitializeProperty("AssLand", 0, "massessedLand")
        InitializeProperty("AssBldng", 0, "massessedBldg")
        InitializeProperty("Months", 0, "mmonths")
        InitializeProperty("ProcessedDate", 0, "mprocessedDate")
        InitializeProperty("NewConstructionDate", 0, "mdateNewConstruction")
    End Sub
    ''' <summary>
    ''' Exposes the entry registered as "id"; setting it does not mark the object changed.
    ''' </summary>
    Public Property TaxCalcID() As Integer
        Get
            TaxCalcID = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property
    Public Property PropertyID() As Integer
        Get
            PropertyID = mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Integer)
            ' The comparison comes before the write, so assigning the current value (for example 5
            ' over 5) leaves HasChanged as it was.
            If mColProperties.Item("PropertyID") <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("PropertyID") = Value
        End Set
    End Property
    Public Property TaxDetailType() As Integer
        Get
            TaxDetailType = mColProperties.Item("TaxDetailType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxDetailType") <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("TaxDetailType") = Value
        End Set
    End Property
    Public Property AssLand() As Integer
        Get
            AssLand = mColProperties.Item("AssLand")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AssLand") <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("AssLand") = Value
        End Set
    End Property
    Public Property AssBldng() As Integer
        Get
            AssBldng = mColProperties.Item("AssBldng")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("AssBldng") <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("AssBldng") = Value
        End Set
    End Property
    Public Property Months() As Integer
        Get
            Months = mColProperties.Item("Months")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("Months") <> Value Then
                HasChanged = True
            End If
            mColProperties.Item("Months") = Value
        End Set
    End Property
    Public Property ProcessedDate() As Date
        Get
            ProcessedDate = mColProperties.Item("ProcessedDate")
        End Get
        Set(ByVal Value As Date)
            ' Unlike the integer setters, every assignment flags a change, even when the date is
            ' equal to the stored one.
            HasChanged = True
            mColProperties.Item("ProcessedDate") = Value
        End Set
    End Property
    Public Property NewConstructionDate() As Date
        Get
            NewConstructionDate = mColProperties.Item("NewConstructionDate")
        End Get
        Set(ByVal Value As Date)
            HasChanged = True
            mColProperties.Item("NewConstructionDate") = Value
        End Set
    End Property
End Class
