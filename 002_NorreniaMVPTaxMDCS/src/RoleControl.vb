' Represents one role's view, edit and hide settings for a panel item control, kept as keyed
' entries in Base's property collection and loaded through the transaction layer. The constructor
' registers each field with its default and a member name. The typed properties convert on read
' and mark hasChanged only when a write changes the value. getInfo fills colRoleControl with one
' RoleControl per row for the function in theFunction, which must be set first, as
' RoleFunction.getRoleControlInfo does. getInfoByRoleFunctionId only reports whether a first row
' for the current user's role unpacks.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.PS
Public Class RoleControl
    Inherits Base

    ''' <summary>
    ''' Keyed by RoleControlId as text, and replaced by a new collection on each getInfo call.
    ''' </summary>
    Private mcolRoleControl As Collection
    Private mcolRoleControlTemp As Collection
    Private mtheFunction As RoleFunction
    Private mtheAppFunction As AppFunction

#Region " INITIALIZATION "
    '********************************************************************************
    ' Description:  Define all the database fields and functions in this one procedure.
    '               All the hard work is done be the base class using reflection.
    '********************************************************************************
    Public Sub New()

        MyBase.new()

        msOBJECTNAME = "RoleControl"
        ' Define the Effective Dating field
        msEffectiveDating = "Date"
        ' Define all the properties and default values
        initializeProperty("id", 0, "mroleControlId")
        initializeProperty("CanView", 0, "mcanView")
        initializeProperty("CanEdit", 0, "mcanEdit")
        initializeProperty("CanHide", 0, "mcanHide")
        initializeProperty("RoleFunctionId", 0, "mroleFunctionId")
        initializeProperty("PanelItemControlId", 0, "mpanelItemControlId")
    End Sub
#End Region
#Region " Properties "

    Public Property RoleControlId() As Integer
        Get
            RoleControlId = CInt(mColProperties.Item("id"))
        End Get
        Set(ByVal Value As Integer)
            ' A value is stored only when it differs, which also marks the object changed. This
            ' pattern repeats in each setter below.
            If mColProperties.Item("id") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    Public Property PanelItemControlId() As Integer
        Get
            PanelItemControlId = CInt(mColProperties.Item("PanelItemControlId"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("PanelItemControlId") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("PanelItemControlId") = Value
            End If
        End Set
    End Property


    Public Property RoleFunctionId() As Integer
        Get
            RoleFunctionId = CInt(mColProperties.Item("RoleFunctionId"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("RoleFunctionId") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("RoleFunctionId") = Value
            End If
        End Set
    End Property
    Public Property CanView() As Integer
        Get
            CanView = CInt(mColProperties.Item("CanView"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CanView") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanView") = Value
            End If
        End Set
    End Property

    Public Property CanEdit() As Integer
        Get
            CanEdit = CInt(mColProperties.Item("CanEdit"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CanEdit") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanEdit") = Value
            End If
        End Set
    End Property

    Public Property CanHide() As Integer
        Get
            CanHide = CInt(mColProperties.Item("CanHide"))
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("CanHide") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanHide") = Value
            End If
        End Set
    End Property


    Public Property colRoleControl() As Collection
        Get
            colRoleControl = mcolRoleControl
        End Get
        Set(ByVal Value As Collection)
            mcolRoleControl = Value
        End Set
    End Property

    Public Property theFunction() As RoleFunction
        Get
            theFunction = mtheFunction
        End Get
        Set(ByVal Value As RoleFunction)
            mtheFunction = Value
        End Set
    End Property

#End Region


    Public Function getInfo(ByVal dtEffDate As Date, ByRef dtTable As DataTable, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean


        Dim sData(,) As String
        Dim lIdx As Integer

        On Error GoTo getInfo_Error

        getInfo = False

        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function

        mcolRoleControl = New Collection

        ' theFunction must be set; otherwise this line raises and the error handler ends the call
        ' with False.
        If goTranconnect.tran.getRoleControl(Me.theFunction.RoleFunctionId, dtEffDate, sData, dtTable, lErrno, sErrDescr) = False Then Exit Function

        ' With no rows, the result stays False and lErrno is untouched.
        ' RoleFunction.getRoleControlInfo treats that case as an empty result.
        If dtTable.Rows.Count > 0 Then

            For lIdx = 0 To dtTable.Rows.Count - 1
                Dim oRoleControl As New RoleControl

                ' unPack is inherited from Base and fills the new object from row 0 of sData and
                ' the current DataRow.
                If unPack(oRoleControl, sData, dtTable.Rows(lIdx), 0, lErrno, sErrDescr) = True Then
                    ' Collection.Add raises on a duplicate key, so two rows with the same id end
                    ' the loop in the error handler.
                    mcolRoleControl.Add(oRoleControl, CStr(oRoleControl.RoleControlId))
                    ' The result is True once any row unpacks; rows that fail to unpack are
                    ' skipped.
                    getInfo = True
                End If

            Next

        End If

        Exit Function

getInfo_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    Public Function getInfoByRoleFunctionId(ByVal dtEffDate As Date, ByRef dtTable As DataTable, _
                            Optional ByRef lErrno As Integer = 0, _
                            Optional ByRef sErrDescr As String = "") As Boolean


        Dim sData(,) As String
        Dim lIdx As Integer

        On Error GoTo getInfo_Error

        getInfoByRoleFunctionId = False

        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function

        ' Rows are read by Config.UserRoleId, not by theFunction.
        If goTranconnect.tran.getAllRoleControl(Config.UserRoleId, dtEffDate, sData, dtTable, lErrno, sErrDescr) = False Then Exit Function

        If dtTable.Rows.Count > 0 Then

            Dim oRoleControl As New RoleControl

            ' lIdx is never advanced, so only row 0 is unpacked, into a local object. The result
            ' says only whether that row unpacked.
            If unPack(oRoleControl, sData, dtTable.Rows(lIdx), 0, lErrno, sErrDescr) = True Then
                Return True
            End If

        End If


        Exit Function

getInfo_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByRoleFunctionId", msOBJECTNAME)
    End Function


End Class
