' Keeps one detail line in the inherited keyed property store: the DTCTranId it belongs to, a fund
' id, an Amount and a PenAmount. It also loads detail rows by property number through
' goTranConnect. Setters compare against the stored value, raise HasChanged on a difference and
' then replace the entry; the id setter skips the comparison.
Option Strict Off

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCTranDetail
    Inherits Base

    ''' <summary>
    ''' Independent of the property store; colDTCTranDetail only returns or replaces this reference.
    ''' </summary>
    Private mcolDTCTranDetail As New Collection

    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "DTCTranDetail"
        msEffectiveDating = "Date"

        ' All five keys must exist before any getter or setter runs, because both read the key
        ' with Item, and a missing key throws.
        InitializeProperty("id", 0, "mDTCTranDetailId")
        InitializeProperty("DTCTranId", 0, "mDTCTranId")
        InitializeProperty("DTCFundId", 0, "mDTCFundId")
        InitializeProperty("Amount", 0, "mamount")
        InitializeProperty("PenAmount", 0, "mpenAmount")

    End Sub

    Public Property colDTCTranDetail() As Collection
        Get
            colDTCTranDetail = mcolDTCTranDetail
        End Get
        Set(ByVal Value As Collection)
            mcolDTCTranDetail = Value
        End Set
    End Property

    Public Property DTCTranDetailId() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            Call mColProperties.Remove("id")
            Call InitializeProperty("id", Value)
        End Set
    End Property

    Public Property DTCTranId() As Integer
        Get
            DTCTranId = mColProperties.Item("DTCTranId")
        End Get
        Set(ByVal Value As Integer)
            If Value <> mColProperties.Item("DTCTranId") Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTranId")
            Call InitializeProperty("DTCTranId", Value)
        End Set
    End Property

    Public Property DTCFundId() As Integer
        Get
            Return mColProperties.Item("DTCFundId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCFundId") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCFundId")
            Call InitializeProperty("DTCFundId", Value)
        End Set
    End Property

    ''' <summary>
    ''' Compared as Decimal, so 10.00 to 10.01 flags HasChanged, while 10 and 10.00 compare equal
    ''' and do not. The seeded 0 is an integer, which widens to Decimal in the late-bound
    ''' comparison.
    ''' </summary>
    Public Property Amount() As Decimal
        Get
            Return mColProperties.Item("Amount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Amount") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("Amount")
            Call InitializeProperty("Amount", Value)
        End Set
    End Property

    Public Property PenAmount() As Decimal
        Get
            Return mColProperties.Item("PenAmount")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("PenAmount") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("PenAmount")
            Call InitializeProperty("PenAmount", Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only if setContext succeeds, getDTCTranDetailInfoByPropertyNumber returns True
    ''' and the sTableName table has rows; lErrNo and sErrDescr travel ByRef into that call.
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
                    If goTranConnect.tran.getDTCTranDetailInfoByPropertyNumber(sPropertyNumber, dtEffectiveDate, sTableName, mDataSet, lErrNo, sErrDescr) Then
                        ' Zero rows give False. A missing table makes this line throw, the
                        ' exception is passed to ErrHandle, and the result is also False.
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
