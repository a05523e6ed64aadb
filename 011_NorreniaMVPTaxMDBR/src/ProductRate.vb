' Holds one product rate record in the base class's keyed property collection: quantity, rate,
' total, override amounts and a confirmation number. Three lookup functions share one flow. Each
' sets the transaction context, runs a query that fills the caller's DataTable, and copies the
' first row into this object through the base unPack. getInfo and getProductInfo run the same
' query by product ID and effective tax year, while getProductInfoSearch looks up by confirmation
' number instead. Each setter except ProductProfileID flags HasChanged only when the value really
' changes.
Imports System.Math
Imports System.DateTime
Imports System.String
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

Public Class ProductRate
    Inherits Base

    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "ProductRate"
        ' Effective dating here is by tax year, matching the lEffTaxYear argument that each lookup
        ' takes. PilotProgram and PropertyCredit use "Date" instead.
        msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        ' The id entry holds the record's identity and is exposed as ProductProfileID.
        InitializeProperty("id", 0, "mProdutProfileID")
        InitializeProperty("ProductID", 0, "mProductID")
        InitializeProperty("Qty", 0, "mQty")
        InitializeProperty("Rate", 0, "mRate")
        InitializeProperty("Total", 0, "mtotal")
        InitializeProperty("Override", 0, "mOverride")
        InitializeProperty("OverrideTot", 0, "mOverrideTotal")
        ' ConfirmationNo is exposed as a property, and getProductInfoSearch takes a confirmation
        ' number as its lookup key.
        InitializeProperty("ConfirmationNo", 0, "mdtcTransactionId")

    End Sub
#Region " Public Properties "

    ''' <summary>
    ''' Writing the id never sets HasChanged, while the other setters do so whenever the value
    ''' differs.
    ''' </summary>
    Public Property ProductProfileID() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property ProductID() As Integer
        Get
            Return mColProperties.Item("ProductID")
        End Get
        Set(ByVal Value As Integer)
            ' Same-value writes are ignored, so HasChanged stays False when identical data is
            ' written back through the setters.
            If mColProperties.Item("ProductID") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("ProductID") = Value
            End If
        End Set
    End Property

    Public Property Qty() As Integer
        Get
            Return mColProperties.Item("Qty")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("Qty") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Qty") = Value
            End If
        End Set
    End Property

    Public Property Rate() As Decimal
        Get
            Return mColProperties.Item("Rate")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Rate") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Rate") = Value
            End If
        End Set
    End Property

    Public Property Override() As Decimal
        Get
            Return mColProperties.Item("Override")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Override") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Override") = Value
            End If
        End Set
    End Property


    Public Property Total() As Decimal
        Get
            Return mColProperties.Item("Total")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Total") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Total") = Value
            End If
        End Set
    End Property

    Public Property OverrideTot() As Decimal
        Get
            Return mColProperties.Item("OverrideTot")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("OverrideTot") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("OverrideTot") = Value
            End If
        End Set
    End Property

    Public Property ConfirmationNo() As Integer
        Get
            Return mColProperties.Item("ConfirmationNo")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("ConfirmationNo") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("ConfirmationNo") = Value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Loads the product profile for iProductID effective in lEffTaxYear. The rows stay in dtTable
    ''' for the caller, and only the first is copied into this object. Returns True whenever the
    ''' query call succeeds, even when no row comes back, so callers must check dtTable.Rows.Count
    ''' to know whether the object was filled. A failed context or query returns False, with details
    ''' in lErrNo and sErrDescr.
    ''' </summary>
    Public Overloads Function getInfo(ByVal iProductID As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sAuditData(,) As String

        On Error GoTo ErrorHandler
        ' Preset so that early exits and the error path return False.
        getInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getMiscProductChildProfile(iProductID, lEffTaxYear, sAuditData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            ' unPack's result is not checked, so a failed copy still ends in Return True.
            unPack(Me, sAuditData, dtTable.Rows(0), 0, lErrNo, sErrDescr)
        End If

        ' Returning before the label keeps the normal path out of the error handler.
        Return True

ErrorHandler:
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function
    End Function

    ''' <summary>
    ''' Runs the same query with the same arguments as getInfo and gives the same result. The two
    ''' stay interchangeable only while their bodies match.
    ''' </summary>
    Public Overloads Function getProductInfo(ByVal iProductID As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sAuditData(,) As String

        On Error GoTo ErrorHandler
        getProductInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getMiscProductChildProfile(iProductID, lEffTaxYear, sAuditData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            unPack(Me, sAuditData, dtTable.Rows(0), 0, lErrNo, sErrDescr)
        End If

        Return True

ErrorHandler:
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getProductInfo", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function
    End Function
    ''' <summary>
    ''' Looks up by confirmation number iConfNo and tax year through a separate search query. Like
    ''' getInfo, it copies the first row if there is one and returns True once the query call
    ''' succeeds, whether or not rows came back.
    ''' </summary>
    Public Overloads Function getProductInfoSearch(ByVal iConfNo As Integer, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sAuditData(,) As String

        On Error GoTo ErrorHandler
        getProductInfoSearch = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getDTCMiscChildSearch(iConfNo, lEffTaxYear, sAuditData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            unPack(Me, sAuditData, dtTable.Rows(0), 0, lErrNo, sErrDescr)
        End If

        Return True

ErrorHandler:
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getProductInfo", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function
    End Function
End Class
