' Loads deeded owner records, each an id and a name bounded by begin and end tax years, through
' the shared goTranConnect transaction object and unpacks them into instances of this class.
' Lookups that start from a date first turn it into an effective tax year through goCalendar, then
' call setContext before querying, and that order is kept throughout. Single-record lookups fill
' the current instance from the first row found. getAllInfo and getInfoByName build new instances
' into the mcolDeededOwner collection, keyed by the id as a string. Runtime errors are caught by
' On Error handlers and passed to validateError, leaving the function result False.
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
''' DeededOwner Business Rule Layer - Manages coordination and rules for DeededOwner's
''' </summary>
''' <remarks></remarks>
Public Class DeededOwner : Inherits Base

    ''' <summary>
    ''' Holds owners loaded by getAllInfo and getInfoByName, keyed by CStr of each deededOwnerId;
    ''' getAllInfo empties it first but getInfoByName does not, so repeated name searches add to
    ''' what is already there.
    ''' </summary>
    Private mcolDeededOwner As Collection
#Region "Initialization Routine"
    ''' <summary>
    ''' A constructor with no arguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        '------------------------------------------------------------------------------------------
        ' Add all other initialization code here
        '------------------------------------------------------------------------------------------
        Me.msOBJECTNAME = "DeededOwner"
        Me.msEffectiveDating = "TaxYear"
        mcolDeededOwner = New Collection

        ' Each property is registered in mColProperties under the key given first, which the
        ' accessors below read back; id starts at 0 and name at an empty string until a load or
        ' createNew sets them.
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")

        InitializeProperty("id", 0, "mdeededOwnerId")
        InitializeProperty("name", "", "mname")

    End Sub
#End Region

    Public Property colDeededOwner() As Collection
        Get
            colDeededOwner = mcolDeededOwner
        End Get
        Set(ByVal vNewValue As Collection)
            mcolDeededOwner = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Setting the id writes straight into the collection and does not mark the object as changed,
    ''' unlike name.
    ''' </summary>
    Public Property deededOwnerId() As Integer
        Get
            deededOwnerId = mColProperties.Item("id")
        End Get
        Set(ByVal vNewValue As Integer)
            mColProperties.Item("id") = vNewValue
        End Set
    End Property

    Public Property name() As String
        Get
            name = mColProperties.Item("name")
        End Get
        Set(ByVal vNewValue As String)
            ' Names longer than 255 characters are cut to their first 255, so a 300-character name
            ' is stored as characters 1 to 255; HasChanged is set only when the stored value
            ' actually differs.
            If Len(vNewValue) > 255 Then vNewValue = Mid(vNewValue, 1, 255)
            If vNewValue <> mColProperties.Item("name") Then HasChanged = True
            mColProperties.Item("name") = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Fills this instance from the record matching the current deededOwnerId in the tax year that
    ''' dtEffDate falls into, so the id must be set before the call. Returns True only when a row
    ''' was found and unpacked; an empty result leaves the properties untouched and returns False.
    ''' </summary>
    Public Function getInfo(ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtTable As DataTable
        Dim iTaxYear As Integer
        Dim sData(,) As String

        On Error GoTo ErrorHandler
        getInfo = False

        If Not getDeededOwnerEfftaxYear(dtEffDate, iTaxYear, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getDeededOwner(deededOwnerId, iTaxYear, sData, dtTable, lErrNo, sErrDescr) Then Exit Function
        If dtTable.Rows.Count > 0 Then
            If Unpack(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getInfo = True
            End If
        End If

        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Works like getInfo but selects by property number, passing both the effective tax year and
    ''' the date straight to the query instead of deriving the year here; only the first returned
    ''' row is used.
    ''' </summary>
    Public Function getInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer,
                                            ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0,
                                            Optional ByRef sErrDescr As String = "") As Boolean
        Dim dtTable As DataTable
        Dim sData(,) As String

        On Error GoTo ErrorHandler
        getInfoByPropertyNumber = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getDeededOwnerByPropertyNumber(sPropertyNumber, lEffTaxYear, dtEffDate, sData, dtTable, lErrNo, sErrDescr) Then Exit Function
        If dtTable.Rows.Count > 0 Then
            If Unpack(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                getInfoByPropertyNumber = True
            End If
        End If

        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoByPropertyId", msOBJECTNAME)
    End Function
    '*******************************************************************
    '* function: getAllInfo
    '* This function retrieves information on all
    '* the given deeded owners
    '*******************************************************************
    Public Function getAllInfo(ByVal lDeededOwnerId() As Integer,
                               ByVal dtEffDate As Date, Optional ByVal lErrNo As Long = 0, Optional ByVal sErrDescr As String = "") As Boolean

        Dim iCounter As Integer
        Dim dtTable As DataTable
        Dim iTaxYear As Integer
        Dim sData(,) As String
        Dim oDeededOwner As DeededOwner

        On Error GoTo ErrorHandler
        getAllInfo = False

        If Not getDeededOwnerEfftaxYear(dtEffDate, iTaxYear, lErrNo, sErrDescr) Then Exit Function
        With goTranConnect
            If Not .setContext(False) Then GoTo CleanUp
            'UPGRADE_NOTE: Object mcolDeededOwner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htmlTanUoNiSzBY"'
            Call freeCollection(mcolDeededOwner)
            ' Loops over the array's own bounds, so arrays that do not start at zero work too; ids
            ' that the query does not find are skipped without failing the call.
            For iCounter = LBound(lDeededOwnerId) To UBound(lDeededOwnerId)
                If goTranConnect.tran.getDeededOwner(lDeededOwnerId(iCounter), iTaxYear, sData, dtTable, lErrNo, sErrDescr) Then
                    'if a record is found - create a new object and set its properties to
                    oDeededOwner = New DeededOwner
                    ' An unpack failure jumps to CleanUp with the result still False, leaving the
                    ' owners added so far in the collection. If the input array repeats an id,
                    ' adding it again under the same key raises an error that goes to
                    ' ErrorHandler, and the call returns False.
                    If Not Unpack(oDeededOwner, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then GoTo CleanUp
                    'UPGRADE_NOTE: Object oDeededOwner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htmlTanUoNiSzBY"'
                    mcolDeededOwner.Add(oDeededOwner, CStr(oDeededOwner.deededOwnerId))
                End If
            Next iCounter
        End With
        getAllInfo = True
        GoTo CleanUp
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getAllInfo", msOBJECTNAME)
' Reached after success, a setContext or unpack failure, and the error handler, so the local
' reference is released on each of those paths.
CleanUp:
        'UPGRADE_NOTE: Object oDeededOwner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htmlTanUoNiSzBY"'
        oDeededOwner = Nothing

    End Function


    Public Function getInfoByName(ByVal dtEffDate As Date, Optional ByVal lErrNo As Long = 0, Optional ByVal sErrDescr As String = "") As Boolean

        Dim iCounter As Integer
        Dim dtTable As DataTable
        Dim iTaxYear As Integer
        Dim sData(,) As String
        Dim oDeededOwner As DeededOwner
        Dim sName As String

        On Error GoTo ErrorHandler
        getInfoByName = False

        ' Single quotes in the name are doubled, the SQL string-literal escape, so a name such as
        ' O'Neil is passed on as O''Neil.
        sName = Me.name.Replace("'", "''")
        If Not getDeededOwnerEfftaxYear(dtEffDate, iTaxYear, lErrNo, sErrDescr) Then Exit Function
        With goTranConnect
            If Not .setContext(False, lErrNo, sErrDescr) Then Exit Function
            If goTranConnect.tran.getDeededOwnerByName(sName, iTaxYear, sData, dtTable, lErrNo, sErrDescr) Then
                If dtTable.Rows.Count > 0 Then
                    ' Every row matching the name becomes a new instance and ids already in the
                    ' collection are skipped. The function returns True only if at least one new
                    ' owner was added, so a search whose matches are all duplicates returns False.
                    For iCounter = 0 To dtTable.Rows.Count - 1
                        'if a record is found - create a new object and set its properties to
                        oDeededOwner = New DeededOwner
                        ' A failed unpack exits with False even if owners from earlier rows were
                        ' already added.
                        If Not Unpack(oDeededOwner, sData, dtTable.Rows(iCounter), 0, lErrNo, sErrDescr) Then
                            Exit Function
                        ElseIf checkCollection(mcolDeededOwner, CStr(oDeededOwner.deededOwnerId)) Then
                            'duplicate so do not save
                        Else
                            mcolDeededOwner.Add(oDeededOwner, CStr(oDeededOwner.deededOwnerId))
                            getInfoByName = True
                        End If
                    Next iCounter
                End If
            Else
                Exit Function
            End If
        End With

        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)

    End Function
    ''' <summary>
    ''' Turns a date into the effective tax year used by the deeded owner queries: goCalendar first
    ''' finds the tax year for the date under component type 4, then maps that tax year to its
    ''' effective tax year, returned through lEffTaxYear. Returns False if either step fails.
    ''' </summary>
    Public Function getDeededOwnerEfftaxYear(ByVal dtEffDate As Date, ByRef lEffTaxYear As Integer, ByVal lErrNo As Integer, ByVal sErrDescr As String) As Boolean

        Dim dTaxYear As Integer

        getDeededOwnerEfftaxYear = False
        If Not goCalendar.getTaxYearByComponentTypeId(dtEffDate, 4, dTaxYear, lErrNo, sErrDescr) Then Exit Function
        If Not goCalendar.effTaxYearByTaxYear(dTaxYear, lEffTaxYear, lErrNo, sErrDescr) Then Exit Function
        getDeededOwnerEfftaxYear = True
    End Function
    ''' <summary>
    ''' Loads this instance straight from a raw result array instead of through Unpack, reading
    ''' fixed row positions 15 and 19 to 26 of column 0, since iArrayPosition is never assigned. It
    ''' then marks the object as loaded, existing and unchanged, overriding the HasChanged flag the
    ''' name setter may have raised.
    ''' </summary>
    Public Function unpackForProperty(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iArrayPosition As Integer

        On Error GoTo ErrorHandler
        unpackForProperty = False

        'make reference to db to get this information

        deededOwnerId = sData(15, iArrayPosition)
        BegEffDate = sData(19, iArrayPosition)
        BegTaxYear = sData(21, iArrayPosition)
        EndEffDate = sData(20, iArrayPosition)
        EndTaxYear = sData(22, iArrayPosition)

        name = sData(23, iArrayPosition)

        UserId = sData(24, iArrayPosition)
        EffStatus = sData(25, iArrayPosition)
        ChangeTimeStamp = sData(26, iArrayPosition)

        IsNew = False
        HasChanged = False
        IsLoaded = True

        unpackForProperty = True
        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "unPackForProperty", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Picks random non-negative ids until IsIdAvailable accepts one, leaving the chosen id in
    ''' deededOwnerId. lErrNo is cleared first, so a nonzero value after the loop can only come from
    ''' IsIdAvailable and makes the call return False.
    ''' </summary>
    Public Function createNew(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '-------------------------------------------------------------------------------------------------
        ' Called by insert. This function will generate a new (unique) ID for what ever entity this class maps
        ' to. Generally this will be called by insert. On occasion maybe called by the user.
        '-------------------------------------------------------------------------------------------------
        Dim oRandom As Random

        On Error GoTo ErrorHandler
        createNew = False

        oRandom = New Random

        lErrNo = 0
        Do
            deededOwnerId = oRandom.Next
        Loop Until IsIdAvailable(lErrNo, sErrDescr)
        If lErrNo <> 0 Then GoTo CleanUp

        createNew = True
        GoTo CleanUp
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "createNew", msOBJECTNAME)
CleanUp:
        'UPGRADE_NOTE: Object oRandom may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htmlTanUoNiSzBY"'
        oRandom = Nothing
    End Function

    ''' <summary>
    ''' Copies each entry of mColProperties by position into a new instance, so the copy gets the
    ''' same id, name and tax years; mcolDeededOwner is not copied, and the new object starts with
    ''' its own empty collection.
    ''' </summary>
    Public Function clone() As DeededOwner

        Dim oDeededOwner As DeededOwner
        Dim iCounter As Integer

        oDeededOwner = New DeededOwner
        With Me
            For iCounter = 0 To .mColProperties.Count - 1
                oDeededOwner.mColProperties.Item(iCounter) = .mColProperties.Item(iCounter)
            Next iCounter
        End With
        clone = oDeededOwner

        'UPGRADE_NOTE: Object oDeededOwner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htmlTanUoNiSzBY"'
        oDeededOwner = Nothing
    End Function

    ''' <summary>
    ''' Returns the raw table for an owner id and tax year without unpacking it into this instance.
    ''' The given tax year is turned into an effective tax year here, and the result is True only
    ''' when at least one row came back.
    ''' </summary>
    Public Function getDeededOwnerInfo(ByVal iDeededOwnerID As Integer, ByRef dtTable As DataTable, ByVal iTaxYear As Integer,
                                       Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iEffTaxYear As Integer
        Dim sData(,) As String

        On Error GoTo ErrorHandler
        getDeededOwnerInfo = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goCalendar.effTaxYearByTaxYear(iTaxYear, iEffTaxYear, lErrNo, sErrDescr) Then Exit Function

        If Not goTranConnect.tran.getDeededOwner(iDeededOwnerID, iEffTaxYear, sData, dtTable, lErrNo, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            getDeededOwnerInfo = True
        End If

        Exit Function
ErrorHandler:
        Call validateError(moErrorHandler, lErrNo, sErrDescr, "getDeededOwnerInfo", msOBJECTNAME)
    End Function
End Class
