' Holds one property credit record: its credit setup, property, tax set detail, enrolment, bill
' type, tax year and schedule, plus computed, override and final credit amounts and a percentage.
' Values live in the base class's keyed property collection, and each setter except
' PropertyCreditId flags HasChanged only on a real change. The three lookup functions set the
' transaction context and hand the caller's DataTable to a query. They never copy rows into this
' object, so its properties stay as they were and callers read the results from the table.
Imports System.Math
Imports System.DateTime
Imports System.String
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

Public Class PropertyCredit
    Inherits Base

    Public Sub New()

        MyBase.New()
        ' msOBJECTNAME is the name each error handler below passes to validateError.
        msOBJECTNAME = "PROPERTYCREDITS"
        msEffectiveDating = "Date"
        InitializeProperty("id", 0, "MPROPERTYCREDITID")
        InitializeProperty("CreditSetupId", 0, "MCREDITSSETUPID")
        InitializeProperty("PropertyId", 0, "MPROPERTYID")
        InitializeProperty("TaxSetDetailsId", 0, "MTAXSETDETAILSID")
        InitializeProperty("CreditEnrollId", 0, "MPROPERTYCREDITENROLLID")
        InitializeProperty("BillType", 0, "MBILLTYPE")
        InitializeProperty("ComputCredit", 0, "MCOMPUTECREDIT")
        InitializeProperty("OverridIndicator", "", "MOVERRIDINDICATOR")
        InitializeProperty("OverridCredit", 0, "MOVERRIDCREDIT")
        InitializeProperty("Credit", 0, "MCREDIT")
        InitializeProperty("TaxBased", 0, "MTAXBASED")
        InitializeProperty("TaxYear", 0, "MTAXYEAR")
        InitializeProperty("Schedule", 0, "MSCHEDULENO")
        ' AnnualApproval starts as the string "N" and OverideUser as " ". OverridIndicator starts
        ' as an empty string.
        InitializeProperty("AnnualApproval", "N", "MANNUALAPPROVAL")
        InitializeProperty("OverideUser", " ", "MOVERIDEUSERID")
        InitializeProperty("Percentage", 0, "MPERCENTAGE")

    End Sub


    Public Property Percentage() As Decimal
        Get
            Return mColProperties.Item("Percentage")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Percentage") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Percentage") = Value
            End If
        End Set
    End Property
    Public Property OverideUser() As String
        Get
            Return mColProperties.Item("OverideUser")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("OverideUser") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("OverideUser") = Value
            End If
        End Set
    End Property

    Public Property Schedule() As Integer
        Get
            Return mColProperties.Item("Schedule")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("Schedule") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Schedule") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the stored value to Char, so a stored string such as "N" reads back as
    ''' its first character.
    ''' </summary>
    Public Property AnnualApproval() As Char
        Get
            Return mColProperties.Item("AnnualApproval")
        End Get
        Set(ByVal Value As Char)
            ' The new Char is compared with the stored value and, if different, stored in place of
            ' the starting string.
            If mColProperties.Item("AnnualApproval") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("AnnualApproval") = Value
            End If
        End Set
    End Property
    Public Property TaxBased() As Integer
        Get
            Return mColProperties.Item("TaxBased")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxBased") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("TaxBased") = Value
            End If
        End Set
    End Property

    Public Property OverridIndicator() As Char
        Get
            Return mColProperties.Item("OverridIndicator")
        End Get
        Set(ByVal Value As Char)
            ' Once set, the stored value is a Char rather than the empty-string default it started
            ' with.
            If mColProperties.Item("OverridIndicator") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("OverridIndicator") = Value
            End If
        End Set
    End Property

    Public Property TaxSetDetailsId() As Integer
        Get
            Return mColProperties.Item("TaxSetDetailsId")
        End Get

        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxSetDetailsId") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("TaxSetDetailsId") = Value
            End If
        End Set
    End Property
    Public Property Credit() As Decimal
        Get
            Return mColProperties.Item("Credit")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("Credit") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("Credit") = Value
            End If
        End Set
    End Property
    Public Property OverridCredit() As Decimal
        Get
            Return mColProperties.Item("OverridCredit")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("OverridCredit") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("OverridCredit") = Value
            End If
        End Set
    End Property
    Public Property ComputCredit() As Decimal
        Get
            Return mColProperties.Item("ComputCredit")
        End Get
        Set(ByVal Value As Decimal)
            If mColProperties.Item("ComputCredit") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("ComputCredit") = Value
            End If
        End Set
    End Property
    Public Property BillType() As Integer
        Get
            Return mColProperties.Item("BillType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("BillType") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("BillType") = Value
            End If
        End Set
    End Property
    Public Property CreditEnrollId() As Integer
        Get
            Return mColProperties.Item("CreditEnrollId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CreditEnrollId") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("CreditEnrollId") = Value
            End If
        End Set
    End Property
    Public Property PropertyId() As Integer
        Get
            Return mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyId") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' PropertyCreditId writes the id without setting HasChanged, so assigning it alone leaves
    ''' HasChanged as it was.
    ''' </summary>
    Public Property PropertyCreditId() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("id") = Value
        End Set
    End Property


    Public Property CreditSetupId() As Integer
        Get
            Return mColProperties.Item("CreditSetupId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CreditSetupId") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("CreditSetupId") = Value
            End If
        End Set
    End Property
    Public Property TaxYear() As Integer
        Get
            Return mColProperties.Item("TaxYear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxYear") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills dtDataTable for iPropertyId, iTaxYear and iBillType effective in lEffTaxYear, and
    ''' leaves this object's properties untouched. Returns True once both the context and the query
    ''' succeed, including when no rows come back. lErrNo and sErrDescr are ByVal, so error details
    ''' set by setContext, the query or validateError never reach the caller.
    ''' </summary>
    Public Function getInfo(ByRef dtDataTable As DataTable, _
            ByVal iPropertyId As Integer, _
            ByVal iTaxYear As Integer, _
            ByVal iBillType As Integer, _
            ByVal lEffTaxYear As Integer, _
            Optional ByVal lErrNo As Long = 0, _
            Optional ByVal sErrDescr As String = "") As Boolean

        ' No preset is needed: an unassigned Boolean function result is False, so every early exit
        ' and the error path return False.
        On Error GoTo ErrorHandler

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getSplCreditByProperty(dtDataTable, iPropertyId, iTaxYear, iBillType, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' Returning here keeps the success path from falling into ErrorHandler.
        Return True

ErrorHandler:
        ' Either result of validateError leads to CleanUp and a False return.
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getInfo", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function

    End Function
    ''' <summary>
    ''' Takes the same arguments and follows the same flow as getInfo, but fills dtDataTable from
    ''' getAllCreditByProperty. Which query runs is the only difference.
    ''' </summary>
    Public Function getAllCredit(ByRef dtDataTable As DataTable, _
            ByVal iPropertyId As Integer, _
            ByVal iTaxYear As Integer, _
            ByVal iBillType As Integer, _
            ByVal lEffTaxYear As Integer, _
            Optional ByVal lErrNo As Long = 0, _
            Optional ByVal sErrDescr As String = "") As Boolean

        On Error GoTo ErrorHandler

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The table is filled in place through the ByRef argument, and any existing reference the
        ' caller holds is passed along to the query.
        If goTranConnect.tran.getAllCreditByProperty(dtDataTable, iPropertyId, iTaxYear, iBillType, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True

ErrorHandler:
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getAllCredit", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function

    End Function

    ''' <summary>
    ''' Fills dtData for iPropertyId alone, with no tax year or effective-year argument. Otherwise
    ''' it works like getInfo: it checks the context first, returns False on any failure and takes
    ''' its error arguments ByVal.
    ''' </summary>
    Public Function getTranferofProperty(ByRef dtData As DataTable, _
                ByVal iPropertyId As Integer, _
                Optional ByVal lErrNo As Long = 0, _
                Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo ErrorHandler
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' A False result from the query exits with the default False return, and no error details
        ' reach the caller.
        If goTranConnect.tran.getTranferofProperty(dtData, iPropertyId, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        Return True
ErrorHandler:
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getTranferofProperty", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function
    End Function

End Class
