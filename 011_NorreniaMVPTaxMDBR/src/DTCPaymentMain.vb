' Keeps its own id plus two integer ids, DTCMainId and DTCPaymentId, in the inherited property
' store, and reads matching rows by property number through goTranConnect. Each setter except the
' id's raises HasChanged only when the new value differs from the stored one.
Option Strict Off

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCPaymentMain
    Inherits Base

    ''' <summary>
    ''' Not filled by this class; colDTCPaymentMain only returns or swaps this reference.
    ''' </summary>
    Private mcolDTCPaymentMain As New Collection

    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "DTCPaymentMain"
        msEffectiveDating = "Date"

        InitializeProperty("id", 0, "mdtcPaymentMainId")
        InitializeProperty("DTCMainId", 0, "mdtcMainId")
        InitializeProperty("DTCPaymentId", 0, "mdtcPaymentId")

    End Sub

    Public Property colDTCPaymentMain() As Collection
        Get
            colDTCPaymentMain = mcolDTCPaymentMain
        End Get
        Set(ByVal Value As Collection)
            mcolDTCPaymentMain = Value
        End Set
    End Property

    ''' <summary>
    ''' Goes through Remove and InitializeProperty like the other setters but without a comparison,
    ''' so changing only the id does not raise HasChanged here.
    ''' </summary>
    Public Property DTCPaymentMainId() As Integer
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

    Public Property DTCPaymentId() As Integer
        Get
            DTCPaymentId = mColProperties.Item("DTCPaymentId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCPaymentId") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCPaymentId")
            Call InitializeProperty("DTCPaymentId", Value)
        End Set
    End Property

    ''' <summary>
    ''' True needs setContext to succeed, getDTCPaymentMainInfoByPropertyNumber to report success
    ''' and the sTableName table to hold at least one row; otherwise the result is False.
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
                    If goTranConnect.tran.getDTCPaymentMainInfoByPropertyNumber(sPropertyNumber, dtEffectiveDate, sTableName, mDataSet, lErrNo, sErrDescr) Then
                        ' An empty table returns False even though the query succeeded and
                        ' mDataSet was filled.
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
