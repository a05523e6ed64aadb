' Holds one user-defined-field value for a property and can load all such values for a property
' into a collection of its own type. Each object keeps its fields in the base class's keyed
' property store, and its accessors read and write by key. getUDFPropertyByPropId uses this
' object's PropertyId as the search key, builds a fresh collection, and creates one UDFProperty
' per returned row through Unpack.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports System.Data
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Imports System.Data.OracleClient


Public Class UDFProperty
    Inherits Base
    '--------------------------------------------------------------------
    ' Workfile:  UDFProperty.cls
    '
    ' Description:  vb class module for the udfproperty table. 
    '               Reads data from the database.
    '
    ' Modification history:
    '  Date          Reason
    '  08/05/1999    Created
    '--------------------------------------------------------------------

    'Added for the UDFProperty collection
    Private mcolUDFProperty As Collection

    Public Sub New()
        MyBase.New()

Const scFileName As String = "udfproperty.cls"

        msOBJECTNAME = "UDFProperty"
        msEffectiveDating = "Date"

        InitializeProperty("Id", 0, "mUDFPropertyId")
        InitializeProperty("begTaxYear", 0, "mBegTaxYear")
        InitializeProperty("endTaxYear", 0, "mEndTaxYear")
        InitializeProperty("SystypeId", 0, "mSystypeId")
        InitializeProperty("PropertyId", 0, "mPropertyId")
        InitializeProperty("Data", " ", "mData")
    End Sub

    'Collection of UDFProperty objects.
    Public Property colUDFProperty() As Collection
        Get
            colUDFProperty = mcolUDFProperty
        End Get
        Set(ByVal Value As Collection)
            mcolUDFProperty = Value
        End Set
    End Property

    Public Property UDFPropertyId() As Integer
        Get
            UDFPropertyId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' Setting the Id skips the change check, so it never marks the object changed.
            mColProperties.Item("Id") = Value
        End Set
    End Property

    Public Property SystypeId() As Integer
        Get
            SystypeId = mColProperties.Item("SystypeId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("SystypeId") <> Value Then
                HasChanged = True
                mColProperties.Item("SystypeId") = Value
            End If
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyId") <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If
        End Set
    End Property

    Public Property Data() As String
        Get
            Data = mColProperties.Item("Data")
        End Get
        Set(ByVal Value As String)
            ' As with the other setters, writing the value already held does not set HasChanged.
            If mColProperties.Item("Data") <> Value Then
                HasChanged = True
                mColProperties.Item("Data") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The caller must set PropertyId first, since it is the key passed to the query; dtTable
    ''' receives the raw rows as of dtEffDate.
    ''' </summary>
    Public Function getUDFPropertyByPropId(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sFunction As String = "getUDFPropertyByPropId"

        Dim vPack(,) As String
        Dim oIn As Integer
        Dim oUdfProp As UDFProperty

        Try
            If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
                getUDFPropertyByPropId = False
                Exit Function
            End If

            ' The collection is replaced before the query, so after a call it holds only this
            ' call's results, and a result with no rows leaves it empty rather than holding
            ' earlier children.
            mcolUDFProperty = New Collection

            If goTranConnect.tran.getUDFPropertyByPropId(PropertyId, dtTable, dtEffDate, lErrNo, sErrDescr) Then
                For oIn = 0 To dtTable.Rows.Count - 1
                    oUdfProp = New UDFProperty()
                    ' Each row gets its own new UDFProperty, and a row whose Unpack returns False
                    ' is skipped. Collection.Add rejects a key already present, so two rows with
                    ' the same Id raise an exception, which ends in the Catch and returns False.
                    If Me.Unpack(oUdfProp, vPack, dtTable.Rows(oIn), 0, lErrNo, sErrDescr) Then
                        mcolUDFProperty.Add(oUdfProp, oUdfProp.Id)
                    End If
                Next

            End If

            getUDFPropertyByPropId = True
        Catch myError As Exception
            validateError(moErrorHandler, lErrNo, sErrDescr, sFunction, msOBJECTNAME)
            getUDFPropertyByPropId = False
        End Try

    End Function
End Class
