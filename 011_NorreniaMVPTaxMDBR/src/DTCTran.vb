' Keeps one transaction entry in the inherited keyed property store: its DTCMainId, type, date,
' transaction id, and workflow activity and step. It also loads rows for a property number through
' goTranConnect. The constructor seeds all seven keys, and each property reads its key and
' replaces it on write. Every setter except the id's raises HasChanged when the value differs.
' Option Strict Off lets the stored Object values convert to the declared property types.
Option Strict Off

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

Public Class DTCTran
    Inherits Base

    ''' <summary>
    ''' Not filled by this class; colDTCTran only hands it out or swaps the reference.
    ''' </summary>
    Private mcolDTCTran As New Collection


    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "DTCTran"
        msEffectiveDating = "Date"

        InitializeProperty("id", 0, "mdtcTranId")
        InitializeProperty("DTCMainId", 0, "mdtcMainId")
        InitializeProperty("DTCTransactionType", 0, "mdtcTransactionType")
        ' The transaction date defaults to the date part of dtNow, with the time dropped, so a
        ' value carrying a time of day compares unequal to it and flags a change.
        InitializeProperty("DTCTransactionDate", dtNow.Date, "mdtcTransactionDate")
        InitializeProperty("DTCTransactionId", 0, "mdtcTransactionId")
        InitializeProperty("DTCWorkflowActivity", 0, "mdtcWorkflowActivity")
        InitializeProperty("DTCWorkflowStep", 0, "mdtcWorkflowStep")

    End Sub

    Public Property colDTCTran() As Collection
        Get
            colDTCTran = mcolDTCTran
        End Get
        Set(ByVal Value As Collection)
            mcolDTCTran = Value
        End Set
    End Property

    ''' <summary>
    ''' No comparison here, so writing an id does not raise HasChanged through this setter.
    ''' </summary>
    Public Property DTCTranId() As Integer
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
            ' HasChanged is raised only on a real difference and is never cleared here.
            If mColProperties.Item("DTCMainId") <> Value Then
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
            ' The comparison must come before Remove, since the old value is no longer in the
            ' store afterwards. A Collection item cannot be overwritten, which is why the key is
            ' removed and re-added.
            If Value <> mColProperties.Item("DTCTransactionType") Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTransactionType")
            Call InitializeProperty("DTCTransactionType", Value)
        End Set

    End Property

    Public Property DTCTransactionDate() As Date
        Get
            DTCTransactionDate = mColProperties.Item("DTCTransactionDate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("DTCTransactionDate") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCTransactionDate")
            Call InitializeProperty("DTCTransactionDate", Value)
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
    Public Property DTCWorkflowActivity() As Integer
        Get
            DTCWorkflowActivity = mColProperties.Item("DTCWorkflowActivity")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCWorkflowActivity") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCWorkflowActivity")
            Call InitializeProperty("DTCWorkflowActivity", Value)
        End Set
    End Property
    ''' <summary>
    ''' Like the activity, the step is a plain integer with a zero default, and nothing here checks
    ''' it against the activity.
    ''' </summary>
    Public Property DTCWorkflowStep() As Integer
        Get
            DTCWorkflowStep = mColProperties.Item("DTCWorkflowStep")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("DTCWorkflowStep") <> Value Then
                HasChanged = True
            End If
            Call mColProperties.Remove("DTCWorkflowStep")
            Call InitializeProperty("DTCWorkflowStep", Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns True only after setContext succeeds, getDTCTranInfoByPropertyNumber reports success
    ''' and the sTableName table holds one or more rows. The effective date is the current timestamp
    ''' from goOSInfo, not DTCTransactionDate.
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
                    If goTranConnect.tran.getDTCTranInfoByPropertyNumber(sPropertyNumber, dtEffectiveDate, sTableName, mDataSet, lErrNo, sErrDescr) Then
                        ' If mDataSet has no table with that name, Item gives Nothing and this
                        ' line throws; ErrHandle receives the exception and the result remains
                        ' False.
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
