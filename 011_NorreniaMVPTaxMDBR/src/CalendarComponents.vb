' Calendar component record whose column values live in the inherited mColProperties collection,
' keyed by the first name given to InitializeProperty in the constructor. The typed properties
' read and write those keys, and most setters raise HasChanged only when the value really differs.
' getAllMyCalComponents loads the components of one calendar through goTranConnect.tran. It then
' keeps its own copy of the rows in MyTable, which CalendarCompTable exposes for list boxes.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS


Public Class CalendarComponents
Inherits Base

Private MyTable As DataTable

'********************************************
'Initialize the Class. 
'********************************************

'====================================================================================================
Public Sub New()
    msOBJECTNAME = "CalendarComponents"
    msEffectiveDating = "Date"
    
    ' The keys registered here are the strings the properties below pass to mColProperties.Item,
    ' so the two must stay in step.
    Call InitializeProperty("id", 0, "mcalendarComponentId")
    Call InitializeProperty("Description", " ", "mdescr")
    Call InitializeProperty("BegDate", dtNow, "mbegDate")
    Call InitializeProperty("EndDate", dtNow, "mendDate")
    Call InitializeProperty("CalendarId", 0, "mcalendarId")
    Call InitializeProperty("CalendarComponentTypeId", 0, "mcalendarComponentTypeId")
End Sub
'====================================================================================================


'********************************************
'Table Property
Public Property CalendarCompTable() As DataTable
    
    'this is NOT Stored as a property in the class becaulse it is not goiong back to the database
    '   it is the data that we get BACK from the DB and is
    '   used for the list boxes
   Get
    CalendarCompTable = MyTable
   End Get
   Set(ByVal Value As DataTable)
    MyTable = Value
   End Set
End Property

'********************************************
Public Property CalendarComponentId() As Integer
   Get
    CalendarComponentId = mColProperties.Item("id")
   End Get
   Set(ByVal Value As Integer)
    ' Unlike the other setters, this one neither compares the value nor raises HasChanged.
    mColProperties.Item("id") = Value
   End Set
End Property

'********************************************
Property BeginDate() As Date
   Get
    BeginDate = mColProperties.Item("BegDate")
   End Get
   Set(ByVal Value As Date)
    If mColProperties.Item("BegDate") <> Value Then
        HasChanged = True
        mColProperties.Item("BegDate") = Value
    End If
   End Set
End Property
'********************************************
Property EndingDate() As Date
   Get
    EndingDate = mColProperties.Item("EndDate")
   End Get
   Set(ByVal Value As Date)
    If mColProperties.Item("EndDate") <> Value Then
        HasChanged = True
        mColProperties.Item("EndDate") = Value
    End If
   End Set
End Property
 
Public Property descr() As String
   Get
    descr = mColProperties.Item("Description")
   End Get
   Set(ByVal Value As String)
    ' Only the first 255 characters are stored, and the change test uses the cut value.
    If Len(Value) > 255 Then Value = Mid(Value, 1, 255)
    If Value <> mColProperties.Item("Description") Then
        HasChanged = True
        mColProperties.Item("Description") = Value
    End If

   End Set
End Property
'********************************************
Public Property CalendarId() As Integer
   Get
    CalendarId = mColProperties.Item("CalendarId")
   End Get
   Set(ByVal Value As Integer)
    If mColProperties.Item("CalendarId") <> Value Then
        HasChanged = True
        mColProperties.Item("CalendarId") = Value
    End If
   End Set
End Property


Public Property CalendarComponentTypeId() As Integer
   Get
    CalendarComponentTypeId = mColProperties.Item("CalendarComponentTypeId")
   End Get
   Set(ByVal Value As Integer)
    If mColProperties.Item("CalendarComponentTypeId") <> Value Then
        HasChanged = True
        mColProperties.Item("CalendarComponentTypeId") = Value
    End If
   End Set
End Property

'*******************************************************
Public Function getAllMyCalComponents(ByVal lCalendarId As Integer, _
                        ByVal dtEffDate As Date, _
                        ByRef dtTable As DataTable, _
                        Optional ByRef lErrno As Integer = 0, _
                        Optional ByRef sErrDescr As String = "") As Boolean
    
    'gets ALL the Calendar Comps (Date,job,user) that meet the criteria
On Error GoTo hell
    Dim lCtr As Integer
    Dim errorString(,) As String
    Dim dtNewTable As CalendarComponents

    getAllMyCalComponents = False

    ' A nonzero error code on entry skips the work and returns False.
    If lErrno Then GoTo get_out
    ' The date argument is overwritten with the current timestamp from goOSInfo, so the caller's
    ' value never reaches getCalendarComponents.
    dtEffDate = goOSInfo.getCurrentTimeStamp()


    ' setContext has to succeed before tran is used; on failure the code and text come back
    ' through lErrno and sErrDescr.
    If goTranConnect.setContext(False, lErrno, sErrDescr) = False Then GoTo get_out
    If goTranConnect.tran.getCalendarComponents(lCalendarId, _
                dtEffDate, _
                errorString, _
                dtTable, _
                lErrno, _
                sErrDescr) Then
                
                If dtTable.Rows.Count > 0 Then
                End If
        getAllMyCalComponents = True
    End If
    
    ' Make a new Table by column
    MyTable = dtTable.Clone
    For lCtr = 0 To dtTable.Rows.Count - 1
        MyTable.ImportRow(dtTable.Rows(lCtr))
    Next


   Exit Function
' Runtime errors arrive here; when validateError returns 911 the function exits at once, otherwise
' control falls through to get_out, and the result stays as last assigned.
hell:   Select Case validateError(moErrorHandler, lErrno, sErrDescr, "getAllMyCalComponents", msOBJECTNAME)
           Case 911: 'Error tripped
                    Exit Function
           Case Else: 'Ok
   End Select
get_out: dtNewTable = Nothing
End Function


End Class
'=======================================================
'=======================================================
