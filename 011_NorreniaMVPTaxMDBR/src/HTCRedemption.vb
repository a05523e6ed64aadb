' Holds one redemption record for a property and tax year as named entries in the base class's
' property collection, each registered in the constructor with a default value and a column-style
' key. Setters compare the new value with the stored one and set HasChanged only when they differ,
' so assigning an unchanged value leaves the record unflagged. getInfoByPropIdTaxYear first sets
' the shared transaction connection's context, then has its tran object fill the caller's
' DataTable for the property, tax year and effective date. Errors go through validateError and
' come back in the ByRef error number and description.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports System.Data.OracleClient

Public Class HTCRedemption
    Inherits BR.Base
    Public Sub New()
        msOBJECTNAME = "HTCRedemption"
        msEffectiveDating = "Date"
        ' Each key registered here must match, exactly, the key its property accessor reads from
        ' mColProperties, or the accessor looks up an entry that was never initialized.
        Call InitializeProperty("id", 0, "mhtcredemptionid")
        Call InitializeProperty("TaxYear", 0, "mTaxYear")
        Call InitializeProperty("PropertyId", 0, "mpropertyId")
        ' The default is a single space, not an empty string, so assigning "" to a new record
        ' still counts as a change.
        Call InitializeProperty("InitialRedemption", " ", "minitialredemption")
        Call InitializeProperty("HTCredemptionamount", 0, "mhtc_redemptionamount")
        Call InitializeProperty("HTCcurrentcredit", 0, "mhtc_currentcredit")
        Call InitializeProperty("BillingTaxYr", 0, "MBILLINGTAXYR")
        Call InitializeProperty("RedemptionMonth", 0, "MREDEMPTIONMONTH")
        Call InitializeProperty("TaxsetDetailsID", 0, "MTAXSETDETAILSID")

    End Sub

    Public Property Htcredemptionid() As Integer
        Get
            Htcredemptionid = mColProperties.Item("id")
        End Get
        Set(ByVal value As Integer)
            ' With Option Strict Off, the stored item is compared late-bound against the typed
            ' value. For example, setting 5 over a stored 0 flags the record, while setting 0
            ' again does nothing.
            If mColProperties.Item("id") <> value Then


                HasChanged = True
                mColProperties.Item("id") = value
            End If
        End Set
    End Property

    Public Property TaxYear() As Integer
        Get
            TaxYear = mColProperties.Item("TaxYear")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("TaxYear") <> value Then


                HasChanged = True
                mColProperties.Item("TaxYear") = value
            End If
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            PropertyId = mColProperties.Item("PropertyId")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("PropertyId") <> value Then


                HasChanged = True
                mColProperties.Item("PropertyId") = value
            End If
        End Set
    End Property

    Public Property InitialRedemption() As String
        Get
            InitialRedemption = mColProperties.Item("InitialRedemption")
        End Get
        Set(ByVal value As String)
            If mColProperties.Item("InitialRedemption") <> value Then


                HasChanged = True
                mColProperties.Item("InitialRedemption") = value
            End If
        End Set
    End Property

    Public Property HTCredemptionamount() As Decimal
        Get
            HTCredemptionamount = mColProperties.Item("HTCredemptionamount")
        End Get
        Set(ByVal value As Decimal)
            If mColProperties.Item("HTCredemptionamount") <> value Then


                HasChanged = True
                mColProperties.Item("HTCredemptionamount") = value
            End If
        End Set
    End Property

    Public Property HTCcurrentcredit() As Decimal
        Get
            HTCcurrentcredit = mColProperties.Item("HTCcurrentcredit")
        End Get
        Set(ByVal value As Decimal)
            If mColProperties.Item("HTCcurrentcredit") <> value Then


                HasChanged = True
                mColProperties.Item("HTCcurrentcredit") = value
            End If
        End Set
    End Property

    Public Property BillingTaxYr() As Integer
        Get
            BillingTaxYr = mColProperties.Item("BillingTaxYr")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("BillingTaxYr") <> value Then


                HasChanged = True
                mColProperties.Item("BillingTaxYr") = value
            End If
        End Set
    End Property

    Public Property RedemptionMonth() As Integer
        Get
            RedemptionMonth = mColProperties.Item("RedemptionMonth")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("RedemptionMonth") <> value Then


                HasChanged = True
                mColProperties.Item("RedemptionMonth") = value
            End If
        End Set
    End Property

    Public Property TaxsetDetailsID() As Integer
        Get
            TaxsetDetailsID = mColProperties.Item("TaxsetDetailsID")
        End Get
        Set(ByVal value As Integer)
            If mColProperties.Item("TaxsetDetailsID") <> value Then


                HasChanged = True
                mColProperties.Item("TaxsetDetailsID") = value
            End If
        End Set
    End Property

    Public Function getInfoByPropIdTaxYear(ByVal iPropertyID As Integer, ByVal iTaxYear As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim mvarwhere(,) As String
        On Error GoTo PROC_ERR
        ' Starting at False means every early Exit Function and every trip through PROC_ERR
        ' returns False.
        getInfoByPropIdTaxYear = False

        ' The context must be set before goTranConnect.tran is used, and any failure leaves its
        ' error details in lErrNo and sErrDescr.
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' dtTable is passed ByRef, so the caller's table holds whatever rows this call loads.
        If goTranConnect.tran.getHTCRedemptionInfo(iPropertyID, iTaxYear, mvarwhere, dtTable, dtEffDate, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' A query that succeeds but returns zero rows still yields False, so callers cannot tell
        ' "no record" from a failed lookup by the return value alone.
        If dtTable.Rows.Count > 0 Then
            getInfoByPropIdTaxYear = True
        End If


PROC_EXIT:
        Exit Function

PROC_ERR:
        ' Runtime errors raised anywhere above, including reading Rows on a table that was never
        ' filled, land here and are recorded under this method's name and the object name.
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByPropIdTaxYear", msOBJECTNAME)

        GoTo PROC_EXIT
    End Function

End Class
