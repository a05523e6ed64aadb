' Holds a print-status record in the inherited property collection, like TaxBillPrint, with an
' extra printOrder value and its own Id column. Each typed property reads its value by key, and
' most setters store and flag HasChanged only when the new value differs. getIVRReference looks up
' the property number by propertyID and taxYear, so both must be set before it is called.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.TR
Public Class TaxBillPrintN
    Inherits Norrenia.MVPTax.MD.BR.Base

    '-----------------------------------------------------------------------
    '   NAME:       printId, printInfo
    '
    '   PURPOSE:    print status PROPERTYIES (Template Value Object)
    '
    '-----------------------------------------------------------------------
    Public Property printId() As Integer
        Get
            printId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' A repeated assignment of the stored value neither stores nor sets HasChanged.
            If mColProperties.Item("Id") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("Id") = Value
            End If
        End Set
    End Property
    
    Public Property printInfo() As String
        Get
            printInfo = mColProperties.Item("printInfo")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("printInfo") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("printInfo") = getIVRReference()
            End If
        End Set
    End Property
    
    Public Property reqPrintStatus() As Integer
        Get
            reqPrintStatus = mColProperties.Item("reqPrintStatus")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("reqPrintStatus") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("reqPrintStatus") = Value
            End If
        End Set
    End Property
    
    Public Property printStatus() As Integer
        Get
            printStatus = mColProperties.Item("printStatus")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("printStatus") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("printStatus") = Value
            End If
        End Set
    End Property
    
    Public Property billType() As Integer
        Get
            billType = mColProperties.Item("billtype")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("billtype") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("billtype") = Value
            End If
        End Set
    End Property
    
    Public Property propertyID() As Integer
        Get
            ' propertyID is the lookup key getIVRReference passes to propertyInfoById.
            propertyID = mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyID") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("PropertyID") = Value
            End If
        End Set
    End Property
    Public Property propertyType() As Integer
        Get
            propertyType = mColProperties.Item("mPropertyType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("mPropertyType") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("mPropertyType") = Value
            End If
        End Set
    End Property
    Public Property printOrder() As Integer
        Get
            ' This value exists only in this class and maps to the mPrintOrder column registered
            ' in the constructor.
            printOrder = mColProperties.Item("printOrder")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("printOrder") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("printOrder") = Value
            End If
        End Set
    End Property
    
    Public Property taxYear() As Integer
        Get
            taxYear = mColProperties.Item("TaxYear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("TaxYear") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This version has no bill-type check and no caller-supplied number; the number always comes
    ''' from the first row of the property lookup. An empty string is returned when the context, the
    ''' lookup or the row is missing.
    ''' </summary>
    Public Function getIVRReference() As String
        Dim oRs As DataTable
        Dim sTaxPropNo As String
        Dim sTaxPropSuffix As String
        Dim lTmp As Integer
        Dim sTmp As String
        Dim cTmp As Char
        Dim sIVRNo As String

        sIVRNo = ""
        
        ' The tax year with 99999 appended is the second lookup argument, so 2012 becomes
        ' 201299999.
        lTmp = Val(taxYear & "99999")
        If goTranConnect.setContext Then
            With goTranConnect.tran
                ' AndAlso keeps Rows from being read when the lookup fails.
                If .propertyInfoById(Me.propertyID, lTmp, oRs, "tblProp") AndAlso oRs.Rows.Count() > 0 Then
                    sTaxPropNo = Mid(oRs.Rows(0).Item("MPROPERTYNUMBER"), 1, 5)
                    ' Characters 1 to 5 form the main part and position 7 onward the suffix;
                    ' position 6 is skipped.
                    sTaxPropSuffix = Mid(oRs.Rows(0).Item("MPROPERTYNUMBER"), 7)
                    Dim YY As String
                    '-- start of 2011/1/26
                    YY = Mid(CStr(taxYear), 3)
                    sTmp = YY & Mid(sTaxPropNo, 1, 4)
                    cTmp = Mid(sTaxPropNo, 5)
                    If Trim(cTmp) = "" Then
                        sTmp = sTmp & "00"
                    Else
                        ' A letter becomes its two-digit alphabet position: "c" gives 67 - 64 = 3,
                        ' or "03". With number "1234C 567A" and 2012, the full result is "12" &
                        ' "1234" & "03" & "567" & "01" = "1212340356701".
                        sTmp = sTmp & Format(Asc(UCase(cTmp)) - 64, "00")
                    End If
                    
                    '- group
                    sTmp = sTmp & Mid(sTaxPropSuffix, 1, 3)
                    cTmp = Mid(sTaxPropSuffix, 4)
                    ' A blank or missing fourth suffix character adds "00"; otherwise it is
                    ' encoded like the letter above.
                    If Trim(Mid(sTaxPropSuffix, 4, 1)) = "" Then
                        sTmp = sTmp & "00"
                    Else
                        sTmp = sTmp & Format(Asc(UCase(cTmp)) - 64, "00")
                    End If
                    
                    sIVRNo = sTmp
                End If
            End With
        End If

        getIVRReference = sIVRNo
        
    End Function
  


    '-------------------------
    '   W H E N      I N I T I A L I Z E
    '-------------------------
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "TaxBillPrintN"
        msEffectiveDating = "Date"
    '2012.11.08 added for scan CALC
        Call InitializeProperty("Id", 0, "MPRINTSTATUSNID")
        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("propertyID", 0, "mpropertyId")
        Call InitializeProperty("taxYear", 0, "mTaxYear")
        Call InitializeProperty("billtype", 0, "mbilltype")
        Call InitializeProperty("printStatus", 0, "mPrintStatus")
        Call InitializeProperty("reqPrintStatus", 0, "MReqPrintStatus")
        Call InitializeProperty("userid", CStr(" "), "muserid")
        Call InitializeProperty("effstatus", "A", "meffstatus")
        Call InitializeProperty("printInfo", CStr(" "), "mPrintInfo")
        Call InitializeProperty("mPropertyType", 0, "mPropertyType")
        Call InitializeProperty("printOrder", 0, "mPrintOrder")
        '2012.11.08 end of change
    End Sub
    

End Class
