' Calendar record for a tax year whose columns live in the inherited mColProperties collection
' registered in the constructor. Its typed setters raise HasChanged only on a real change, and
' CalendarId stores without checking. getAllMyInfo lists every calendar tax year for one property
' type through goTranConnect.tran into the caller's DataTable. CalendarTable is a separate slot
' for holding such a table.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS

Public Class CalendarMVP
Inherits Base

Private MyTable As DataTable
''' <summary>
''' This field is kept outside mColProperties; it is the value getAllMyInfo sends to the query,
''' independent of the PropertyType entry behind PropType.
''' </summary>
Private mpropertyType As Long

'********************************************
'Initialize the Class. 
'********************************************

'====================================================================================================
Public Sub New()
    msOBJECTNAME = "CalendarMVP"
    msEffectiveDating = "Date"
    
    Call InitializeProperty("id", 0, "mcalendarId")
    Call InitializeProperty("TaxYear", 0, "mtaxYear")
    Call InitializeProperty("Description", " ", "mdescr")
    Call InitializeProperty("DescrShort", " ", "mdescrShort")
    Call InitializeProperty("OpenStatus", " ", "mopenStatus")
    Call InitializeProperty("PropertyType", 0, "mpropertyType")

End Sub
'====================================================================================================


'********************************************
'Table Property
Public Property CalendarTable() As DataTable
    
    'this is NOT Stored as a property in the class becaulse it is not goiong back to the database
    '   it is the data that we get BACK from the DB and is
    '   used for the list boxes
   Get
    CalendarTable = MyTable
   End Get
   Set(ByVal Value As DataTable)
    MyTable = Value
   End Set
End Property

'********************************************
Public Property CalendarId() As Integer
   Get
    CalendarId = mColProperties.Item("id")
   End Get
   Set(ByVal Value As Integer)
    ' This setter stores without comparing and does not raise HasChanged.
    mColProperties.Item("id") = Value
   End Set
End Property

'********************************************
 
Public Property descr() As String
    Get
        descr = mColProperties.Item("Description")
    End Get
    Set(ByVal Value As String)
        If Len(Value) > 255 Then Value = Mid(Value, 1, 255)
        If Value <> mColProperties.Item("Description") Then
            HasChanged = True
            mColProperties.Item("Description") = Value
        End If
    End Set
End Property
Public Property descrShort() As String
    Get
        descrShort = mColProperties.Item("DescrShort")
    End Get
    Set(ByVal Value As String)
        ' Short descriptions are cut to 15 characters before the change check.
        If Len(Value) > 15 Then Value = Mid(Value, 1, 15)
        If Value <> mColProperties.Item("DescrShort") Then
            HasChanged = True
            mColProperties.Item("DescrShort") = Value
        End If
    End Set
End Property

'********************************************
Public Property taxYear() As Integer
   Get
    taxYear = mColProperties.Item("TaxYear")
   End Get
   Set(ByVal Value As Integer)
    If Value <> mColProperties.Item("TaxYear") Then
        HasChanged = True
        mColProperties.Item("TaxYear") = Value
    End If
   End Set
End Property

Public Property OpenStatus() As String
    Get
        OpenStatus = mColProperties.Item("OpenStatus")
    End Get
    Set(ByVal Value As String)
        If mColProperties.Item("OpenStatus") <> Value Then
            HasChanged = True
            mColProperties.Item("OpenStatus") = Value
        End If
    End Set
End Property
''' <summary>
''' Reads and writes the PropertyType collection entry; setting it leaves propertyType, the value
''' getAllMyInfo uses, unchanged.
''' </summary>
Public Property PropType() As Integer
    Get
        PropType = mColProperties.Item("PropertyType")
    End Get
    Set(ByVal Value As Integer)
        If Value <> mColProperties.Item("PropertyType") Then
            HasChanged = True
            mColProperties.Item("PropertyType") = Value
        End If
    End Set
End Property

''' <summary>
''' Plain field accessor with no change tracking.
''' </summary>
Public Property propertyType() As Long
    Get
        propertyType = mpropertyType
    End Get
    Set(ByVal Value As Long)
        mpropertyType = Value

    End Set
End Property

'*******************************************************
Public Function getAllMyInfo( _
ByRef dtTable As DataTable, _
Optional ByRef lErrno As Integer = 0, _
Optional ByRef sErrDescr As String = "") As Boolean
    
    'gets ALL the Calendar information that meet the passed in criteria
    
On Error GoTo hell
    
    Dim errorString(,) As String
    Dim dtEffDate As Date

    getAllMyInfo = False

    ' A nonzero error code on entry jumps to get_out and returns False.
    If lErrno Then GoTo get_out
    ' The query is made as of the current timestamp from goOSInfo.
    dtEffDate = goOSInfo.getCurrentTimeStamp()


    If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then GoTo get_out
    If goTranConnect.tran.getAllCalendarTaxYears( _
                propertyType, _
                dtEffDate, _
                errorString, _
                dtTable, _
                lErrno, _
                sErrDescr) Then
                
        ' The result is True only when the call succeeds and at least one row comes back; a
        ' successful but empty result reaches Exit Function carrying the False set earlier.
        If dtTable.Rows.Count > 0 Then
            Return True
        End If
    End If

   Exit Function
' When validateError returns 911 the function exits with False; any other result continues to
' get_out, which also returns False.
hell:   Select Case validateError(moErrorHandler, lErrno, sErrDescr, "getAllMyInfo", msOBJECTNAME)
           Case 911: 'Error tripped
                    Exit Function
           Case Else: 'Ok
   End Select

get_out:
Return False
End Function


End Class

'=======================================================
'=======================================================
