Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.PS.Config

''' <summary>
''' Holds the connection strings for three databases and the database clock values read by
''' getCurrentTimeStamp. The date fields stay at the default Date value until that call succeeds.
''' </summary>
Public Class OSInfo
    Dim mdtCurrDate As Date 'current date
    Dim mdtCurrTime As Date 'current time
    Dim mdtCurrTimeStamp As Date 'current timestamp
    Dim msDSN As String 'DSN
    Dim msNewDSN As String
    Dim msCrystalDSN As String

    Private Const msOBJECTNAME As String = "OSInfo"

    ' Current Machine
    ReadOnly Property currMachineName() As String
        Get
            currMachineName = My.Computer.Name 'Get name for the local computer
        End Get
    End Property

    'Current Date
    ReadOnly Property dtCurrDate() As Date
        Get
            dtCurrDate = mdtCurrDate
        End Get
    End Property


    'Current Time
    ReadOnly Property dtCurrTime() As Date
        Get
            dtCurrTime = mdtCurrTime
        End Get
    End Property

    'Current Time Stamp
    ReadOnly Property dtCurrTimeStamp() As Date
        Get
            dtCurrTimeStamp = mdtCurrTimeStamp
        End Get
    End Property

    'Connection to the New Audit Database
    '------------------------------------------------------------------------
    Property NewDSN() As String
        Get
            NewDSN = msNewDSN
        End Get
        Set(ByVal Value As String)
            msNewDSN = Value
        End Set
    End Property

    ' connection to the Navigator Database
    '------------------------------------------------------------------------
    Property DSN() As String
        Get
            DSN = msDSN
        End Get
        Set(ByVal Value As String)
            msDSN = Value
        End Set
    End Property

    'Connection to the Crystal Reports Database
    '------------------------------------------------------------------------
    Property crystalDSN() As String
        Get
            crystalDSN = msCrystalDSN
        End Get
        Set(ByVal Value As String)
            msCrystalDSN = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the clock of the database at DSN, not this machine's clock, and caches the result in
    ''' dtCurrDate, dtCurrTime and dtCurrTimeStamp. Only the first cell of the returned array is
    ''' used. If setContext or getTimeStamp fails, the function returns the default Date value and
    ''' the cached fields keep their earlier values, so check lErrno. There is no error handler
    ''' here, so a value CDate cannot convert raises to the caller.
    ''' </summary>
    Function getCurrentTimeStamp(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Date
        Dim sShortDate As String
        Dim sShortTime As String
        Dim saTimeStamp(,) As String

        ' DSN is in parentheses, so it is passed as a copy and setContext cannot change the stored
        ' DSN.
        If Not goTranconnect.tran.setContext((DSN), False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If goTranconnect.tran.getTimeStamp(saTimeStamp, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' Going through the short date string drops the time part and leaves midnight of the
        ' database date. The formatting and the parsing both use the current culture, so they must
        ' run under the same culture settings.
        sShortDate = CDate(saTimeStamp(0, 0)).ToShortDateString
        mdtCurrDate = Date.Parse(sShortDate)
        mdtCurrTimeStamp = CDate(saTimeStamp(0, 0))

        ' ToShortTimeString drops the seconds, and Date.Parse fills in this machine's current date
        ' when given only a time. So dtCurrTime holds the hours and minutes on the local date. For
        ' example, a database value ending 2:05:47 PM becomes 2:05 PM.
        sShortTime = CDate(saTimeStamp(0, 0)).ToShortTimeString
        mdtCurrTime = Date.Parse(sShortTime)
        getCurrentTimeStamp = mdtCurrTimeStamp
        Exit Function

    End Function

End Class
''' <summary>
''' A screen panel whose field values live in mColProperties. panelItems stays Nothing until
''' getRelatedPanelItems succeeds for this panel.
''' </summary>
Public Class Panel
    Inherits Base
    Dim mcolPanel As Collection

    Public panelItems As Collection

    ''' <summary>
    ''' The keys given to initializeProperty are the keys the properties below read from
    ''' mColProperties. For example, PanelId reads "id", so renaming a key here means changing its
    ''' accessor too.
    ''' </summary>
    Sub New()
        msOBJECTNAME = "Panel"
        msEffectiveDating = "Date"
        Call initializeProperty("id", 0, "mpanelId")
        Call initializeProperty("PanelName", "", "mPanelName")
        Call initializeProperty("PanelDescription", "", "mPanelDescription")
        Call initializeProperty("PanelLevel", 0, "mPanelLevel")
        Call initializeProperty("ParentPanelId", 0, "mParentPanelId")

    End Sub


    Public Property colPanel() As Collection
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object colPanel. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            colPanel = mcolPanel
        End Get
        Set(ByVal Value As Collection)
            'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mcolPanel = Value
        End Set
    End Property

    Public Property ParentPanelId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ParentPanelId = mColProperties.Item("ParentPanelId")
        End Get
        Set(ByVal Value As Integer)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ParentPanelId") = Value
        End Set
    End Property

    Public Property PanelLevel() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelLevel = mColProperties.Item("PanelLevel")
        End Get
        Set(ByVal Value As Integer)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelLevel") = Value
        End Set
    End Property


    Public Property PanelDescription() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelDescription = mColProperties.Item("PanelDescription")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelDescription") = Value
        End Set
    End Property

    Public Property PanelName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelName = mColProperties.Item("PanelName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelName") = Value
        End Set
    End Property

    Public Property PanelId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("id") = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends one Panel per row to the caller's colPanel, keyed by PanelId as text. colPanel must
    ''' already exist, and it is not cleared first. Rows that fail to unpack are skipped. Returns
    ''' True once any panel is added, so an empty result gives False. A PanelId already in the
    ''' collection makes Add raise, which jumps to the handler and stops the loop. The return value
    ''' then keeps whatever was last assigned, possibly True, so check lErrno as well.
    ''' </summary>
    Function getAllInfo(ByVal dtEffDate As Date, ByRef colPanel As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getAllInfo_Error

        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanel As Panel
        Dim dtTable As DataTable

        getAllInfo = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getAllPanel(dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            For i = 0 To dtTable.Rows.Count - 1

                oPanel = New Panel
                If unPack(oPanel, saBase, dtTable.Rows.Item(i), 0, lErrno, sErrDescr) Then

                    ' getRelatedPanelItems returns False both on a real failure and when the panel
                    ' has no item rows. lErrno tells the two cases apart. The panel is added in
                    ' either good case and skipped only when lErrno is nonzero here.
                    If getRelatedPanelItems(dtEffDate, oPanel, lErrno, sErrDescr) Then
                        colPanel.Add(oPanel, CStr(oPanel.PanelId))
                        getAllInfo = True
                    ElseIf lErrno = 0 Then '======> this to add the panels that are not assigned to the role
                        colPanel.Add(oPanel, CStr(oPanel.PanelId))
                        getAllInfo = True
                    End If
                End If
            Next
        End If

        Exit Function

getAllInfo_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads the roles of oGroup as of dtEffDate and stores them in oGroup.TheRole. oGroup is left
    ''' unchanged when the role load fails.
    ''' </summary>
    Function getRelatedRoles(ByRef dtEffDate As Date, ByRef oGroup As SecurityGroup, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getRelatedRoles_Error

        Dim oRole As New Role
        getRelatedRoles = False

        oRole.theGroup = oGroup
        If oRole.getAllInfo(dtEffDate, lErrno, sErrDescr) = False Then
            Exit Function
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object oGroup.TheRole. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        oGroup.TheRole = oRole.mcolRoles

        getRelatedRoles = True
        Exit Function

getRelatedRoles_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getRelatedRoles", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads the items of oPanel for dtEffDate and replaces oPanel.panelItems only on success. On
    ''' failure the panel keeps its earlier item collection. getInfoByPanelId returns False when no
    ''' row unpacks, so a panel with no items gives False without this method setting an error.
    ''' </summary>
    Function getRelatedPanelItems(ByRef dtEffDate As Date, ByRef oPanel As Panel, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getRelatedRoles_Error

        Dim oPanelItem As New PanelItem
        getRelatedPanelItems = False

        oPanelItem.thePanel = oPanel
        If oPanelItem.getInfoByPanelId(dtEffDate, lErrno, sErrDescr) = False Then
            Exit Function
        End If
        oPanel.panelItems = oPanelItem.colPanelItems

        getRelatedPanelItems = True
        Exit Function

getRelatedRoles_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getRelatedRoles", msOBJECTNAME)
    End Function

End Class

''' <summary>
''' An item on a panel. thePanel must be set before getInfoByPanelId is called, and
''' PanelItemControls is filled by getRelatedPanelItemControls.
''' </summary>
Public Class PanelItem
    Inherits Base

    Public mcolPanelItems As Collection
    Public thePanel As Panel
    Public PanelItemControls As Collection

    ''' <summary>
    ''' msOBJECTNAME is the name this class's error handlers pass to validateError.
    ''' </summary>
    Sub New()
        msOBJECTNAME = "PanelItem"

        Me.msEffectiveDating = "Date"
        Call initializeProperty("id", 0, "mpanelitemId")
        Call initializeProperty("PanelId", 0, "mpanelId")
        Call initializeProperty("PanelItemName", "", "mpanelitemname")
        Call initializeProperty("PanelItemDescription", "", "mpanelitemdescription")
        Call initializeProperty("FormName", "", "mformname")
        Call initializeProperty("PanelItemType", "", "mpanelitemtype")
        Call initializeProperty("EnglishName", "", "menglishname")
        Call initializeProperty("PrimaryForm", "", "mprimaryform")
    End Sub

    Public Property colPanelItems() As Collection
        Get
            colPanelItems = mcolPanelItems
        End Get
        Set(ByVal Value As Collection)
            mcolPanelItems = Value
        End Set
    End Property

    Public Property PanelItemId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property PanelId() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelId = mColProperties.Item("PanelId")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelId") = Value
        End Set
    End Property

    Public Property PanelItemName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemName = mColProperties.Item("PanelItemName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelItemName") = Value
        End Set
    End Property
    Public Property PanelItemDescription() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemDescription = mColProperties.Item("PanelItemDescription")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelItemDescription") = Value
        End Set
    End Property
    Public Property FormName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FormName = mColProperties.Item("FormName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("FormName") = Value
        End Set
    End Property
    Public Property PanelItemType() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemType = mColProperties.Item("PanelItemType")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelItemType") = Value
        End Set
    End Property
    Public Property EnglishName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            EnglishName = mColProperties.Item("EnglishName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("EnglishName") = Value
        End Set
    End Property

    Public Property PrimaryForm() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PrimaryForm = mColProperties.Item("PrimaryForm")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PrimaryForm") = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends to the caller's colPanelItem, keyed by PanelItemId as text. Unlike Panel.getAllInfo,
    ''' the first row that fails to unpack stops the load. Items added before that row stay in the
    ''' collection, and the return value is True if any were added.
    ''' </summary>
    Function getAllInfo(ByVal dtEffDate As Date, ByRef colPanelItem As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getAllInfo_Error

        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanleItem As PanelItem
        Dim dtTable As DataTable

        getAllInfo = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getAllPanelItem(dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            For i = 0 To dtTable.Rows.Count - 1

                oPanleItem = New PanelItem
                If unPack(oPanleItem, saBase, dtTable.Rows.Item(i), 0, lErrno, sErrDescr) = False Then
                    Exit Function
                End If

                colPanelItem.Add(oPanleItem, CStr(oPanleItem.PanelItemId))
                getAllInfo = True
            Next
        End If

        Exit Function

getAllInfo_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
    End Function


    ''' <summary>
    ''' thePanel must be set first, because its PanelId selects the rows. mcolPanelItems is replaced
    ''' with an empty collection before anything else, so after any failure it is empty and holds
    ''' nothing from an earlier call. Rows that fail to unpack are skipped. Returns True only if at
    ''' least one item was added.
    ''' </summary>
    Function getInfoByPanelId(ByVal dtEffDate As Date, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getInfoByPanelId_Error
        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanelItem As PanelItem
        Dim dtTable As DataTable

        mcolPanelItems = New Collection
        getInfoByPanelId = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getPanelByPanelId(thePanel.PanelId, dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            For i = 0 To dtTable.Rows.Count - 1

                oPanelItem = New PanelItem
                If unPack(oPanelItem, saBase, dtTable.Rows.Item(i), 0, lErrno, sErrDescr) Then

                    mcolPanelItems.Add(oPanelItem, CStr(oPanelItem.PanelItemId))
                    getInfoByPanelId = True
                End If
            Next
        End If

        Exit Function

getInfoByPanelId_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByPanelId", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Filters by UserRoleId, the role of the signed-in user, not by a parameter. The rows come
    ''' back as a raw table in dtTable, not as PanelItem objects. Returns True only when at least
    ''' one row came back, so False alone does not mean an error; check lErrno.
    ''' </summary>
    Function getPanelItemByRoleId(ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '-----------------------------------------------------------------------
        'Purpose     : return the PanelItems based on logged in role id.
        '-----------------------------------------------------------------------
        On Error GoTo getPanelItemByRoleId_Error
        Dim saBase(,) As String

        getPanelItemByRoleId = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getPanelItemByRoleId(UserRoleId, dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            getPanelItemByRoleId = True
        End If

        Exit Function

getPanelItemByRoleId_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getPanelItemByRoleId", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' The lookup key is this object's own PanelItemName, so set it before calling.
    ''' </summary>
    Function getInfoByPanelItemName(ByVal dtEffDate As Date, ByRef colPanelItem As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '-----------------------------------------------------------------------
        'Purpose     : method to return Panel info for a given PanelItem
        '-----------------------------------------------------------------------
        On Error GoTo getInfoByPanelItemName_Error
        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanelItem As PanelItem
        Dim dtPanerItemTable As DataTable

        getInfoByPanelItemName = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If
        If goTranconnect.tran.getPanelByPanelItemName(PanelItemName, dtEffDate, saBase, dtPanerItemTable, lErrno, sErrDescr) Then
            oPanelItem = New PanelItem
            If unPack(oPanelItem, saBase, dtPanerItemTable.Rows.Item(i), 0, lErrno, sErrDescr) = False Then
                Exit Function
            End If
            colPanelItem.Add(oPanelItem, CStr(oPanelItem.PanelItemId))
            getInfoByPanelItemName = True
        End If


        Exit Function

getInfoByPanelItemName_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByPanelItemName", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Loads the controls of oPanelItem and stores them in oPanelItem.PanelItemControls only on
    ''' success. dtTable is passed through to the lookup and comes back holding the raw rows, so the
    ''' caller gets both the objects and the table.
    ''' </summary>
    Function getRelatedPanelItemControls(ByRef dtEffDate As Date, ByRef oPanelItem As PanelItem, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getRelatedRoles_Error

        Dim oPanelItemControl As New PanelItemControl
        getRelatedPanelItemControls = False

        oPanelItemControl.thePanelItem = oPanelItem
        If oPanelItemControl.getInfoByPanelItemId(dtEffDate, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If
        oPanelItem.PanelItemControls = oPanelItemControl.mcolPanelItemControls

        getRelatedPanelItemControls = True
        Exit Function

getRelatedRoles_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getRelatedRoles", msOBJECTNAME)
    End Function

End Class

''' <summary>
''' An on-screen control of a panel item. colPanelItemControl is filled by getAllInfo and
''' mcolPanelItemControls by getInfoByPanelItemId; the two collections are separate and neither call
''' touches the other.
''' </summary>
Public Class PanelItemControl
    Inherits Base
    Private mcolPanelItemControl As Collection
    Public mcolPanelItemControls As Collection
    Public thePanelItem As PanelItem

    Sub New()
        msOBJECTNAME = "PanelItemControl"

        ' Each control also reads its values from mColProperties, so the keys set below must match
        ' the ones its accessors use, such as "id" for PanelItemControlId.
        Me.msEffectiveDating = "Date"
        Call initializeProperty("id", 0, "mpanelitemcontrolid")
        Call initializeProperty("PanelItemId", 0, "mpanelitemid")
        Call initializeProperty("ControlName", "", "mcontrolname")
        Call initializeProperty("ControlDescription", "", "mcontroldescription")
        Call initializeProperty("ControlType", "", "mcontroltype")
        Call initializeProperty("ParentControlId", 0, "mparentcontrolid")
        Call initializeProperty("ControlLabel", "", "mcontrollabel")
        Call initializeProperty("PositionX", 0, "mpositionx")
        Call initializeProperty("PositionY", 0, "mpositiony")
        Call initializeProperty("EnglishName", "", "menglishname")

    End Sub

    Public Property colPanelItemControl() As Collection

        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object colPanelItemControl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            colPanelItemControl = mcolPanelItemControl
        End Get
        Set(ByVal Value As Collection)
            'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mcolPanelItemControl = Value
        End Set
    End Property


    Public Property PanelItemControlId() As Integer
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemControlId = mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("id") = Value
        End Set
    End Property

    Public Property PanelItemId() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PanelItemId = mColProperties.Item("PanelItemId")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PanelItemId") = Value
        End Set
    End Property

    Public Property ControlName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ControlName = mColProperties.Item("ControlName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ControlName") = Value
        End Set
    End Property

    Public Property ControlDescription() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ControlDescription = mColProperties.Item("ControlDescription")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ControlDescription") = Value
        End Set
    End Property
    Public Property ControlType() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ControlType = mColProperties.Item("ControlType")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ControlType") = Value
        End Set
    End Property
    Public Property ParentControlId() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ParentControlId = mColProperties.Item("ParentControlId")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ParentControlId") = Value
        End Set
    End Property
    Public Property ControlLabel() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ControlLabel = mColProperties.Item("ControlLabel")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("ControlLabel") = Value
        End Set
    End Property
    Public Property PositionX() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PositionX = mColProperties.Item("PositionX")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PositionX") = Value
        End Set
    End Property
    Public Property PositionY() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PositionY = mColProperties.Item("PositionY")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("PositionY") = Value
        End Set
    End Property

    Public Property EnglishName() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties().  Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            EnglishName = mColProperties.Item("EnglishName")
        End Get
        Set(ByVal Value As String)
            'UPGRADE_WARNING: Couldn't resolve default property of object mColProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mColProperties.Item("EnglishName") = Value
        End Set
    End Property

    ''' <summary>
    ''' Results are stored in this object's colPanelItemControl, keyed by PanelItemControlId as
    ''' text. The first row that fails to unpack stops the load, and the controls added before it
    ''' remain.
    ''' </summary>
    Function getAllInfo(ByVal dtEffDate As Date, ByRef colPanelItem As Collection, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getAllInfo_Error

        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanelItemControl As PanelItemControl
        Dim dtPanelItemControlTable As DataTable

        getAllInfo = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        ' The collection is replaced only after the context is set. A context failure leaves the
        ' earlier collection in place, while a failed query leaves it empty.
        colPanelItemControl = New Collection
        If goTranconnect.tran.getAllPanelItemControl(dtEffDate, saBase, dtPanelItemControlTable, lErrno, sErrDescr) = False Then
            Exit Function

        End If
        If dtPanelItemControlTable.Rows.Count > 0 Then
            For i = 0 To dtPanelItemControlTable.Rows.Count - 1

                oPanelItemControl = New PanelItemControl
                If unPack(oPanelItemControl, saBase, dtPanelItemControlTable.Rows.Item(i), 0, lErrno, sErrDescr) = False Then
                    Exit Function
                End If

                colPanelItemControl.Add(oPanelItemControl, CStr(oPanelItemControl.PanelItemControlId))
                getAllInfo = True
            Next
        End If

        Exit Function

getAllInfo_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getAllInfo", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' thePanelItem must be set first, because its PanelItemId selects the rows.
    ''' mcolPanelItemControls is replaced with an empty collection before the lookup, so a failed
    ''' lookup leaves it empty. The rows read are also handed back in dtTable.
    ''' </summary>
    Function getInfoByPanelItemId(ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getInfoByPanelId_Error
        Dim saBase(,) As String
        Dim i As Integer
        Dim oPanelControl As PanelItemControl

        mcolPanelItemControls = New Collection
        getInfoByPanelItemId = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getPanelControlByPanelItemId(thePanelItem.PanelItemId, dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            For i = 0 To dtTable.Rows.Count - 1

                oPanelControl = New PanelItemControl
                ' Both branches add the control, so every row ends up in the collection whether or
                ' not unPack succeeded. Each control still needs a PanelItemControlId not already
                ' used as a key, or Add raises and the loop stops in the handler.
                If unPack(oPanelControl, saBase, dtTable.Rows.Item(i), 0, lErrno, sErrDescr) Then
                    mcolPanelItemControls.Add(oPanelControl, CStr(oPanelControl.PanelItemControlId))
                    getInfoByPanelItemId = True

                Else
                    mcolPanelItemControls.Add(oPanelControl, CStr(oPanelControl.PanelItemControlId))
                    getInfoByPanelItemId = True

                End If
            Next
        End If

        Exit Function

getInfoByPanelId_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getInfoByPanelId", msOBJECTNAME)
    End Function

    ''' <summary>
    ''' Filters by UserRoleId and returns the raw rows in dtTable. An empty result gives False with
    ''' no error, so check lErrno to tell it from a failure.
    ''' </summary>
    Function getPanelItemControlByRoleId(ByVal dtEffDate As Date, ByRef dtTable As DataTable, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '-----------------------------------------------------------------------
        'Purpose     : return the PanelItemControl columns based on logged in role id.
        '-----------------------------------------------------------------------
        On Error GoTo getPanelItemControlByRoleId_Error
        Dim saBase(,) As String

        getPanelItemControlByRoleId = False
        If goTranconnect.setContext((False), lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If goTranconnect.tran.getPanelItemControlByRoleId(UserRoleId, dtEffDate, saBase, dtTable, lErrno, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            getPanelItemControlByRoleId = True
        End If

        Exit Function

getPanelItemControlByRoleId_Error:
        Call validateError(moErrorHandler, lErrno, sErrDescr, "getPanelItemControlByRoleId", msOBJECTNAME)
    End Function

End Class
