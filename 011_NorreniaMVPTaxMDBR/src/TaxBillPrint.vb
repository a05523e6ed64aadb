' Holds one print-status record for a tax bill as named values in the inherited property
' collection, and builds a numeric reference string from a property number. The constructor
' registers each value with its default and column name. The typed properties then read and write
' that collection, and each setter marks the object changed only when the value differs. getInfo
' fills the object from the first row the transaction layer returns for a property, tax year and
' bill type. getIVRReference reads billType, taxYear and propertyID, and PropertyNumber when it is
' set, so those should be loaded (for example by getInfo) before it is called.
Option Strict Off
Option Explicit On

Public Class TaxBillPrint
    Inherits Norrenia.MVPTax.MD.BR.Base

    ''' <summary>
    ''' Set only through PropertyNumber. When it is non-blank, getIVRReference takes the number from
    ''' here instead of looking it up by propertyID.
    ''' </summary>
    Private mPropertyNumber As String

    Public WriteOnly Property PropertyNumber() As String
        Set(ByVal Value As String)
            mPropertyNumber = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the reference from the last two digits of the tax year, the main part and the suffix
    ''' of the property number, turning each trailing letter into its two-digit alphabet position.
    ''' Example: taxYear 2011 and number "1234B 567C" give "11" &amp; "1234" &amp; "02" &amp; "567"
    ''' &amp; "03" = "1112340256703". Returns an empty string for bill type 15603 or when either
    ''' part is blank.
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
        
        If billType <> 15603 Then
            If Len(Trim(mPropertyNumber)) > 0 Then
                ' Characters 1 to 5 are the main part and everything from position 7 on is the
                ' suffix, so position 6 is skipped.
                sTaxPropNo = Mid(mPropertyNumber, 1, 5)
                sTaxPropSuffix = Mid(mPropertyNumber, 7)
            Else
                ' Appending 99999 to the tax year forms the second lookup argument: 2011 becomes
                ' 201199999, which still fits in an Integer.
                lTmp = Val(taxYear & "99999")
                If goTranConnect.setContext Then
                    With goTranConnect.tran
                        ' Only the first returned row is used. If the context, the lookup or the
                        ' row is missing, both parts stay unset and the check below yields an
                        ' empty result.
                        If .propertyInfoById(Me.propertyID, lTmp, oRs, "tblProp") Then
                            If oRs.Rows.Count() > 0 Then
                                sTaxPropNo = Mid(oRs.Rows(0).Item("MPROPERTYNUMBER"), 1, 5)
                                sTaxPropSuffix = Mid(oRs.Rows(0).Item("MPROPERTYNUMBER"), 7)
                            End If
                        End If
                    End With
                End If
            End If
            
            ' Both parts must be non-blank; an unset part trims to an empty string, so it also
            ' fails here.
            If Len(Trim(sTaxPropNo)) > 0 And Len(Trim(sTaxPropSuffix)) > 0 Then
                Dim YY As String
                '-- start of 2011/1/26
                YY = Mid(CStr(taxYear), 3)
                sTmp = YY & Mid(sTaxPropNo, 1, 4)
                cTmp = Mid(sTaxPropNo, 5)
                If Trim(cTmp) = "" Then
                    sTmp = sTmp & "00"
                Else
                    ' Asc of the upper-cased letter minus 64 gives its alphabet position, so "b"
                    ' becomes 66 - 64 = 2, formatted as "02". A blank fifth character adds "00"
                    ' instead.
                    sTmp = sTmp & Format(Asc(UCase(cTmp)) - 64, "00")
                End If
                
                '- group
                sTmp = sTmp & Mid(sTaxPropSuffix, 1, 3)
                ' The first three suffix characters are copied as they are. The fourth is then
                ' encoded the same way as the fifth character of the main part, with a blank or
                ' missing one adding "00".
                cTmp = Mid(sTaxPropSuffix, 4)
                If Trim(Mid(sTaxPropSuffix, 4, 1)) = "" Then
                    sTmp = sTmp & "00"
                Else
                    sTmp = sTmp & Format(Asc(UCase(cTmp)) - 64, "00")
                End If
                
                sIVRNo = sTmp
            End If
        End If


        getIVRReference = sIVRNo
        
    End Function
    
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
            ' Assigning the same value leaves HasChanged alone; only a different value is stored
            ' and flags the object. Every setter below follows this rule.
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
                mColProperties.Item("printInfo") = Value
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
            ' getIVRReference returns an empty string when this value is 15603.
            billType = mColProperties.Item("billtype")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("billtype") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("billtype") = Value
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
    
    Public Property propertyID() As Integer
        Get
            ' This is the key getIVRReference uses to look up the property number when
            ' PropertyNumber was not set.
            propertyID = mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PropertyID") <> Value Then
                Me.HasChanged = True
                mColProperties.Item("PropertyID") = Value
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
    
    '-----------------------------------------------------------------------
    ' NAME:       GetInfo
    '
    ' PURPOSE:    Gets an amount due information record
    '
    ' Returns:    False - if the record is not found
    '
    '-- date:   6/19/2002
    '-----------------------------------------------------------------------
    Public Function getInfo(ByVal iPropertyId As String, ByVal iTaxYear As Integer, ByVal iBillType As Integer, ByVal lEffYear As Int32, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns True only when the context is set, the lookup succeeds, at least one row comes
        ' back and Unpack copies that row into this object; every other path returns False. lErrNo
        ' and sErrDescr are passed through to the lookup and to Unpack.
        Dim oRs As DataTable
        Dim vBind(,) As String
        On Error GoTo Err_Renamed
        
        getInfo = False
        If Not goTranConnect.setContext Then Exit Function
        If Not goTranConnect.tran.getPrintByPropIdTaxYearBillType(iPropertyId, iTaxYear, iBillType, oRs, dtEffDate, lEffYear, lErrNo, sErrDescr) Then Exit Function
        ' Only row 0 is unpacked, and any further rows are ignored.
        If oRs.Rows.Count() > 0 Then
            If Unpack(Me, vBind, oRs.Rows(0), 0, lErrNo, sErrDescr) Then
                Return True
            End If
        End If
        Exit Function
Err_Renamed:
        ' A runtime error lands here and is passed to validateError with the method and object
        ' names. The result stays False because getInfo was set to False first.
        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
        End If
    End Function

    '-------------------------
    '   W H E N      I N I T I A L I Z E
    '-------------------------
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "TaxBillPrint"
        msEffectiveDating = "Date"
        
        ' Each call registers a key, its default and a column name, and the accessors read by
        ' these keys. Text fields start as a single space and effstatus starts as "A".
        InitializeProperty("Id", 0, "MPRINTSTATUSID")
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("propertyID", 0, "mpropertyId")
        InitializeProperty("taxYear", 0, "mTaxYear")
        InitializeProperty("billtype", 0, "mbilltype")
        InitializeProperty("printStatus", 0, "mPrintStatus")
        InitializeProperty("reqPrintStatus", 0, "MReqPrintStatus")
        InitializeProperty("userid", CStr(" "), "muserid")
        InitializeProperty("effstatus", "A", "meffstatus")
        InitializeProperty("printInfo", CStr(" "), "mPrintInfo")
        InitializeProperty("mPropertyType", 0, "mPropertyType")
    End Sub
    
End Class
