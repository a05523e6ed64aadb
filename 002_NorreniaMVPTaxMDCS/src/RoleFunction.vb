' Holds one role's view, create, update, delete and execute rights on a function, plus its default
' form and panel item, in Base's keyed property collection, and loads these by role. getInfo fills
' colRoleFunction with one RoleFunction per row for theRole, which must be set first.
' getRoleControlInfo then makes this object the function of a RoleControl and keeps the control
' rows it loads in theRoleControl. The unPack overload hands each new object to Base.unPack to be
' filled from the row.
Option Strict Off
Option Explicit On
Public Class RoleFunction
    Inherits Base

    ''' <summary>
    ''' Keyed by RoleFunctionId as text, and replaced by a new collection on each getInfo call.
    ''' </summary>
    Private mcolRoleFunction As Collection
    Private mcolRoleFunctionTemp As Collection
    Private mtheRole As Role
    Private mtheAppFunction As AppFunction

    ''' <summary>
    ''' Set by getRoleControlInfo to the loaded RoleControl collection, or left as an empty
    ''' collection when no rows load.
    ''' </summary>
    Public theRoleControl As Collection

#Region " INITIALIZATION "
    '********************************************************************************
    ' Description:  Define all the database fields and functions in this one procedure.
    '               All the hard work is done be the base class using reflection.
    '********************************************************************************
    Public Sub New()

        MyBase.new()

        msOBJECTNAME = "RoleFunction"
        ' Define the Effective Dating field
        msEffectiveDating = "Date"
        ' Define all the properties and default values
        initializeProperty("id", 0, "mroleFunctionId")
        initializeProperty("Roleid", 0, "mroleId")
        initializeProperty("DefaultForm", "", "mdefaultForm")
        initializeProperty("CanView", 0, "mcanView")
        initializeProperty("CanCreate", 0, "mcanCreate")
        initializeProperty("CanUpdate", 0, "mcanUpdate")
        initializeProperty("CanDelete", 0, "mcanDelete")
        initializeProperty("CanExecute", 0, "mcanExecute")
        initializeProperty("CanExecute", 0, "mcanExecute")
        initializeProperty("PanelItemId", 0, "mpanelItemId")
    End Sub
#End Region

#Region " Properties "
    Public Property RoleFunctionId() As Integer
        Get
            RoleFunctionId = CInt(mColProperties.Item("id"))

        End Get
        Set(ByVal Value As Integer)

            ' A value is stored only when it differs, which also marks the object changed. The
            ' other setters follow the same pattern.
            If mColProperties.Item("id") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("id") = Value
            End If

        End Set
    End Property
    Public Property PanelItemId() As Integer
        Get
            PanelItemId = CInt(mColProperties.Item("PanelItemId"))
        End Get
        Set(ByVal Value As Integer)
            ' VB Collection keys ignore case, so "panelItemId" here and "PanelItemId" in the
            ' getter refer to the same entry.
            If mColProperties.Item("panelItemId") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("panelItemId") = Value
            End If
        End Set
    End Property
    Public Property DefaultForm() As String
        Get
            DefaultForm = CStr(mColProperties.Item("DefaultForm"))

        End Get
        Set(ByVal Value As String)


            ' "defaultForm" and "DefaultForm" refer to the same entry, because Collection keys
            ' ignore case.
            If mColProperties.Item("defaultForm") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("defaultForm") = Value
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


    Public Property CanCreate() As Integer

        Get

            CanCreate = CInt(mColProperties.Item("CanCreate"))

        End Get
        Set(ByVal Value As Integer)


            If mColProperties.Item("CanCreate") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanCreate") = Value
            End If

        End Set
    End Property
    Public Property CanUpdate() As Integer

        Get

            CanUpdate = CInt(mColProperties.Item("CanUpdate"))

        End Get
        Set(ByVal Value As Integer)


            If mColProperties.Item("CanUpdate") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanUpdate") = Value
            End If

        End Set
    End Property
    Public Property CanDelete() As Integer

        Get

            CanDelete = CInt(mColProperties.Item("CanDelete"))

        End Get
        Set(ByVal Value As Integer)


            If mColProperties.Item("CanDelete") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanDelete") = Value
            End If

        End Set
    End Property
    Public Property CanExecute() As Integer

        Get

            CanExecute = CInt(mColProperties.Item("CanExecute"))

        End Get
        Set(ByVal Value As Integer)


            If mColProperties.Item("CanExecute") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("CanExecute") = Value
            End If

        End Set
    End Property
    Public Property Roleid() As Integer
        Get
            Roleid = CInt(mColProperties.Item("Roleid"))

        End Get
        Set(ByVal Value As Integer)
            ' "roleId" matches the "Roleid" key registered in the constructor, because Collection
            ' keys ignore case.
            If mColProperties.Item("roleId") <> Value Then
                Me.hasChanged = True
                mColProperties.Item("roleId") = Value
            End If

        End Set
    End Property

    Public Property colRoleFunction() As Collection
        Get
            colRoleFunction = mcolRoleFunction
        End Get
        Set(ByVal Value As Collection)
            mcolRoleFunction = Value
        End Set
    End Property

    Public Property theAppFunction() As AppFunction
        Get
            theAppFunction = mtheAppFunction
        End Get
        Set(ByVal Value As AppFunction)
            mtheAppFunction = Value
        End Set
    End Property

    Public Property theRole() As Role
        Get
            theRole = mtheRole

        End Get
        Set(ByVal Value As Role)
            mtheRole = Value
        End Set
    End Property
#End Region

#Region "getInfo"
    Public Function getInfo(ByVal dtEffDate As Date, ByRef dtTable As DataTable, _
                                        Optional ByRef lErrno As Integer = 0, _
                                       Optional ByRef sErrDescr As String = "") As Boolean

        Dim sData(,) As String
        Dim lIdx As Integer

        On Error GoTo getInfo_Error

        getInfo = False

        If goTranconnect.setContext(False, lErrno, sErrDescr) = False Then Exit Function

        mcolRoleFunction = New Collection

        ' theRole must be set; its RoleId selects the rows in effect on dtEffDate.
        If goTranconnect.tran.getRoleFunction(theRole.RoleId, dtEffDate, sData, dtTable, lErrno, sErrDescr) = False Then Exit Function
        ' With no rows, the result stays False and lErrno is left as it was.
        If dtTable.Rows.Count > 0 Then

            For lIdx = 0 To dtTable.Rows.Count - 1
                Dim oRoleFunction As New RoleFunction

                ' unPack is called on the new object and given that same object as the target.
                If oRoleFunction.unPack(oRoleFunction, sData, dtTable.Rows(lIdx), 0, lErrno, sErrDescr) = True Then
                    ' A duplicate RoleFunctionId makes Add raise, which sends control to the error
                    ' handler.
                    mcolRoleFunction.Add(oRoleFunction, CStr(oRoleFunction.RoleFunctionId))
                    getInfo = True
                End If

            Next

        End If
        Exit Function

getInfo_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getInfo", msOBJECTNAME)
    End Function

    Public Function getRoleControlInfo(ByVal dtEffDate As Date, ByRef dtTable As DataTable, _
                                       Optional ByRef lErrno As Integer = 0, _
                                      Optional ByRef sErrDescr As String = "") As Boolean


        On Error GoTo getInfo_Error

        getRoleControlInfo = False

        ' Reset first, so a failed load leaves an empty collection rather than the previous one.
        Me.theRoleControl = New Collection


        Dim oRoleControl As New RoleControl
        ' RoleControl.getInfo reads RoleFunctionId through this link, so the link must be in place
        ' before the call.
        oRoleControl.theFunction = Me

        If oRoleControl.getInfo(dtEffDate, dtTable, lErrno, sErrDescr) Then

            ' The collection is taken over as it is, keyed by RoleControlId.
            Me.theRoleControl = oRoleControl.colRoleControl

            getRoleControlInfo = True

        ElseIf (lErrno = 0) Then
            ' A False result with lErrno still 0 is treated as success with an empty
            ' theRoleControl. Any error number makes the result False.
            Return True
        End If


        Exit Function

getInfo_Error:
        validateError(moErrorHandler, lErrno, sErrDescr, "getRoleControlInfo", msOBJECTNAME)
    End Function
#End Region
#Region "unPack"
    Public Overloads Function unPack(ByRef obj As RoleFunction, ByRef sData(,) As String, ByRef dtRow As DataRow, _
                                       ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, _
                                        Optional ByRef sErrDescr As String = "") As Boolean

        ' The RoleFunction is cast to Base for the base unPack, and iIndex is passed through; the
        ' caller here gives 0.
        Return MyBase.unPack(CType(obj, Base), sData, dtRow, iIndex, lErrNo, sErrDescr)
    End Function
#End Region
End Class
