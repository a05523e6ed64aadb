' Reads a tax charge maintenance record for an activity, a step and an effective tax year through
' goTranConnect and unpacks the first row into this instance. Its fields, a fund, activity, child
' step and tax charge amount plus begin and end tax years, live in the keyed mColProperties
' collection set up by the constructor.
Imports System.Data
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices
Imports System.Threading.Thread

Imports Norrenia.MVPTax.MD.CS.Base
Imports Norrenia.MVPTax.MD.CS.ErrorHandler
Imports Norrenia.MVPTax.MD.CS.FileSystem
Imports Norrenia.MVPTax.MD.CS.Job
Imports Norrenia.MVPTax.MD.CS.Parameters
Imports Norrenia.MVPTax.MD.CS.TranConnect
Imports Norrenia.MVPTax.MD.TR.Tran
Imports Norrenia.MVPTax.MD.PS.DAO.RefCache

''' <summary>
''' Map the deb table to the class
''' </summary>
''' <remarks></remarks>
Public Class DelActchargesMaint : Inherits Base

#Region "Initialization Routine"
    ''' <summary>
    ''' A constructor with no arguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        '------------------------------------------------------------------------------------------
        ' Add all other initialization code here
        '------------------------------------------------------------------------------------------
        Me.msOBJECTNAME = "DelActchargesMaint"
        Me.msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        ' The record id is stored under the key id, which is what DelActChargesMaintID reads and
        ' writes.
        InitializeProperty("id", 0, "mDelActChargesMaint")
        InitializeProperty("FundID", 0, "mFundID")
        InitializeProperty("ActivityID", 0, "mActivityID")
        InitializeProperty("ChildStepID", 0, "mChildStepID")
        InitializeProperty("TaxCharges", 0, "mTaxCharges")

    End Sub
#End Region


    Public Property DelActChargesMaintID() As Integer
        Get
            DelActChargesMaintID = mColProperties.Item("id")
        End Get
        Set(ByVal vNewValue As Integer)
            mColProperties.Item("id") = vNewValue
        End Set
    End Property


    Public Property FundID() As Integer
        Get
            FundID = mColProperties.Item("FundID")
        End Get
        Set(ByVal vNewValue As Integer)
            ' Each of these setters writes only when the value differs and then sets HasChanged,
            ' so assigning the same value leaves the object unchanged; the id setter writes
            ' without marking a change.
            If mColProperties.Item("FundID") <> vNewValue Then
                HasChanged = True
                mColProperties.Item("FundID") = vNewValue
            End If
        End Set
    End Property

    Public Property ActivityID() As Integer
        Get
            ActivityID = mColProperties.Item("ActivityID")
        End Get
        Set(ByVal vNewValue As Integer)
            If mColProperties.Item("ActivityID") <> vNewValue Then
                HasChanged = True
                mColProperties.Item("ActivityID") = vNewValue
            End If
        End Set
    End Property

    Public Property ChildStepID() As Integer
        Get
            ChildStepID = mColProperties.Item("ChildStepID")
        End Get
        Set(ByVal vNewValue As Integer)
            If mColProperties.Item("ChildStepID") <> vNewValue Then
                HasChanged = True
                mColProperties.Item("ChildStepID") = vNewValue
            End If
        End Set
    End Property


    Public Property TaxCharges() As Decimal
        Get
            TaxCharges = mColProperties.Item("TaxCharges")
        End Get
        Set(ByVal vNewValue As Decimal)
            If mColProperties.Item("TaxCharges") <> vNewValue Then
                HasChanged = True
                mColProperties.Item("TaxCharges") = vNewValue
            End If
        End Set
    End Property


    ''' <summary>
    ''' Unlike DeededOwner.getInfo, the effective tax year is supplied by the caller rather than
    ''' derived from a date. The query's DataTable is handed back through dtTable so the caller can
    ''' inspect every row, though only the first is unpacked.
    ''' </summary>
    Public Function getInfo(ByVal iActivity As Integer, ByVal iSteps As Integer, ByVal lEffTaxYear As Long,
                            ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0,
                        Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String

        On Error GoTo ErrorHandler
        getInfo = False

        ' setContext must succeed before tran is used; a failure here returns False with its error
        ' left in lErrNo and sErrDescr.
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getDelActChargesMaint(iActivity, iSteps, lEffTaxYear, sData,
                                                 dtTable, lErrNo, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            ' A failed unpack returns False so the caller does not read partly loaded properties.
            If Not Unpack(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
        End If

        ' True whenever the query and any unpack succeeded, even when no row was found. Callers must check
        ' dtTable.Rows.Count to tell whether the properties were loaded.
        Return True

' Only reached on a runtime error, since the success path returns before it; the result stays
' False and the error is recorded through validateError.
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

End Class
