' Keeps one interest entry in the inherited keyed property store: DTCMainId, transaction type and
' id, DTCTranInterestYearR and DTCTranInterestMonth as strings, Fundid, TaxIntAmount and
' PenIntAmount. The constructor seeds all nine keys. Each property reads its key and, on write,
' compares, raises HasChanged on a difference and replaces the entry. Interest rows for a property
' number come from goTranConnect once setContext succeeds.
Option Strict Off

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCTranInterest
    Inherits Base
    ''' <summary>
    ''' Independent of the property store; colDTCTranInterest just returns or swaps this reference.
    ''' </summary>
    Private mcolDTCTranInterest As New Collection
    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "DTCTranInterest"
        msEffectiveDating = "Date"

        InitializeProperty("id", 0, "mdtcTranInterestId")
        InitializeProperty("DTCMainId", 0, "mdtcMainId")
        InitializeProperty("DTCTransactionType", 0, "mdtcTransactionType")
        InitializeProperty("DTCTransactionId", 0, "mdtcTransactionId")
        ' Year and month default to empty strings, not zero, and are compared as text, so "5" and
        ' "05" count as different values.
        InitializeProperty("DTCTranInterestYearR", "", "mdtcTranInterestYearR")
        InitializeProperty("DTCTranInterestMonth", "", "mdtcTranInterestMonth")
        ' The key is spelled "Fundid", matching its accessor exactly; an accessor using any other
        ' spelling would hit a missing key and throw.
        InitializeProperty("Fundid", 0, "mfundid")
        InitializeProperty("TaxIntAmount", 0, "mtaxIntAmount")
        InitializeProperty("PenIntAmount", 0, "mpenIntAmount")

    End Sub

    Public Property colDTCTranInterest() As Collection
        Get
            colDTCTranInterest = mcolDTCTranInterest
        End Get
        Set(ByVal Value As Collection)
            mcolDTCTranInterest = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the value without comparing, so this setter does not raise HasChanged itself.
    ''' </summary>
    Public Property DTCTranInterestId() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            Call mColProperties.Remove("id")
            Call InitializeProperty("id", Value)
        End Set
    End Property
    Public Property DTCMainId() As Integer
        Get
            Return mColProperties.Item("DTCMainId")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.Item("DTCMainId") Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCMainId")
            Call InitializeProperty("DTCMainId", Value)
        End Set
    End Property
    Public Property DTCTransactionType() As Integer
        Get
            DTCTransactionType = mColProperties.Item("DTCTransactionType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCTransactionType") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTransactionType")
            Call InitializeProperty("DTCTransactionType", Value)
        End Set
    End Property
    Public Property DTCTransactionId() As Integer
        Get
            DTCTransactionId = mColProperties.Item("DTCTransactionId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCTransactionId") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTransactionId")
            Call InitializeProperty("DTCTransactionId", Value)
        End Set
    End Property
    ''' <summary>
    ''' Writing the same text again leaves HasChanged as it was, while any differing text sets it.
    ''' </summary>
    Public Property DTCTranInterestYearR() As String
        Get
            DTCTranInterestYearR = mColProperties.Item("DTCTranInterestYearR")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("DTCTranInterestYearR") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTranInterestYearR")
            Call InitializeProperty("DTCTranInterestYearR", Value)
        End Set
    End Property
    Public Property DTCTranInterestMonth() As String
        Get
            DTCTranInterestMonth = mColProperties.Item("DTCTranInterestMonth")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("DTCTranInterestMonth") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTranInterestMonth")
            Call InitializeProperty("DTCTranInterestMonth", Value)
        End Set
    End Property
    Public Property Fundid() As Integer
        Get
            Fundid = mColProperties.Item("Fundid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("Fundid") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("Fundid")
            Call InitializeProperty("Fundid", Value)
        End Set
    End Property
    ''' <summary>
    ''' Seeded as the integer 0 and returned as Decimal through Option Strict Off conversion. The
    ''' stored 0 equals 0.00, so a first write of 0.00 does not flag a change.
    ''' </summary>
    Public Property TaxIntAmount() As Decimal
        Get
            TaxIntAmount = mColProperties.Item("TaxIntAmount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("TaxIntAmount") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("TaxIntAmount")
            Call InitializeProperty("TaxIntAmount", Value)
        End Set
    End Property
    Public Property PenIntAmount() As Decimal
        Get
            PenIntAmount = mColProperties.Item("PenIntAmount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("PenIntAmount") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("PenIntAmount")
            Call InitializeProperty("PenIntAmount", Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when setContext succeeds, getDTCTranInterestInfoByPropertyNumber succeeds
    ''' and the sTableName table has at least one row. The query's effective date is the current
    ''' timestamp from goOSInfo.
    ''' </summary>
    Public Function getInfoByPropertyNumber(ByVal sPropertyNumber As String, _
                                              ByRef mDataSet As DataSet, _
                                              ByVal sTableName As String, _
                                              Optional ByRef lErrNo As Integer = 0, _
                                              Optional ByRef sErrDescr As String = "") As Boolean

        Dim dtEffectiveDate As Date
        getInfoByPropertyNumber = False

        Try
            With goTranConnect
                If .setContext() Then
                    dtEffectiveDate = goOSInfo.getCurrentTimeStamp()
                    If goTranConnect.tran.getDTCTranInterestInfoByPropertyNumber(sPropertyNumber, dtEffectiveDate, sTableName, mDataSet, lErrNo, sErrDescr) Then
                        ' An empty table gives False after a successful query. A missing table
                        ' makes Item return Nothing and this line throw into ErrHandle, which also
                        ' leaves False.
                        If mDataSet.Tables.Item(sTableName).Rows.Count > 0 Then
                            getInfoByPropertyNumber = True
                        End If
                    End If
                End If
            End With
        Catch exc As Exception
            Call ErrHandle(exc)
        End Try
    End Function

End Class
