Imports System.Configuration
Imports System.Data.OracleClient
Imports System.IO
Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS
Imports Xunit

''' <summary>
''' Starts the database stand-in (db/start.sh) and sets up what an installation holds: the registry
''' values of the advapi32 stand-in, the policy, the application's database user, two users with
''' their group, role and prior passwords (passwords stored through Encdec), the tax calendar, and
''' the control rights of one form.
''' </summary>
Public Class CsFixture
    ''' <summary>
    ''' All fixture ids lie in the 900000 to 900999 range that the constructor clears first, so rows
    ''' left by an earlier run never collide with these inserts; ROLE shares its value with APPUSER
    ''' but lives in a different table.
    ''' </summary>
    Public Const APPUSER As Integer = 900001
    Public Const CS1USER As Integer = 900002
    Public Const CS1PWD As Integer = 900003
    Public Const ROLE As Integer = 900001

    ''' <summary>
    ''' xUnit builds this once for the whole "CS" collection, so every test in SecurityTests starts
    ''' from the same seeded rows and sees the changes earlier tests made.
    ''' </summary>
    Public Sub New()
        StartDatabase()

        ' The security password is written encrypted through the same Encdec routine the library
        ' uses; the DataSource line here is the one the 1616 test strips from a copy of this file.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registry.txt"),
            "[HKEY_LOCAL_MACHINE\Software\Norrenia\MVPTax\Security]" & vbLf &
            "SecurityPassWord=" & encrypt("mvptax") & vbLf & "DataSource=TAXDEV01" & vbLf &
            "Provider=OraOLEDB.Oracle" & vbLf & "TimeOut=30" & vbLf & "InitialCatalog=MVPTAX" & vbLf)

        Dim dtBeg As Date = #1/1/2000#, dtEnd As Date = #12/31/9999#
        ' Each entry is "table:key column", and the key column is the one the id range is matched
        ' on; T_PriorPassword and T_Responsibility are cleared by their user profile id.
        For Each sTable As String In New String() {"T_Policy:mpolicyId", "T_SecApplication:msecApplicationId", "T_Group:mgroupId",
                "T_Role:mroleId", "T_Calendar:mcalendarId", "T_CalendarComponent:mcalendarComponentId",
                "T_UserProfile:muserProfileId", "T_PriorPassword:muserProfileId", "T_Responsibility:muserProfileId",
                "T_PanelItem:mpanelItemId", "T_PanelItemControl:mpanelItemId", "T_RoleFunction:mroleId", "T_RoleControl:mroleFunctionId"}
            ' Split(":"c)(0) gives the table and (1) the key column, so "T_Role:mroleId" deletes
            ' T_Role rows whose mroleId is between 900000 and 900999.
            exec("DELETE FROM " & sTable.Split(":"c)(0) & " WHERE " & sTable.Split(":"c)(1) & " BETWEEN 900000 AND 900999")
        Next

        ' Positional insert whose bound values give a minimum length of 6, a maximum of 12 and a
        ' uniqueness count of 3; ":beg" appears twice and is bound by one named parameter.
        exec("INSERT INTO T_Policy VALUES (900001, 0, 0, 0, 0, :minLen, :maxLen, 2, 12, :uniq, 0, 30, 0, 0, 3, 0, :beg, :end, 'setup', 'A', :beg)",
             "minLen", 6, "maxLen", 12, "uniq", 3, "beg", dtBeg, "end", dtEnd)
        ' The application's database user name is stored encrypted and matches the external id
        ' that APPUSER is given just below.
        exec("INSERT INTO T_SecApplication VALUES (900001, 'MVPTax', :dbUser, 'TAXDEV01', 'Tax system', :beg, :end, 'setup', 'A', :beg)",
             "dbUser", encrypt("CSAPPUSER"), "beg", dtBeg, "end", dtEnd)
        ' APPUSER carries the registry's security password, so the application's own database
        ' login has a profile to match.
        addUser(APPUSER, "CSAPPUSER", "mvptax")
        addUser(CS1USER, "CS1USER", "SECRET#1")
        addUser(CS1PWD, "CS1PWD", "Secret#1")
        exec("INSERT INTO T_Group VALUES (900001, 'Assessment', 'Assessment office', :beg, :end, 'setup', 'A', :beg)", "beg", dtBeg, "end", dtEnd)
        exec("INSERT INTO T_Role VALUES (:role, 'Clerk', 'frmCS2', 900001, 'Assessment clerk', :beg, :end, 'setup', 'A', :beg)",
             "role", ROLE, "beg", dtBeg, "end", dtEnd)
        ' Both test users get a responsibility for the same role on frmCS2, so either one logs in
        ' to the Assessment group and Clerk role.
        For Each lUser As Integer In New Integer() {CS1USER, CS1PWD}
            exec("INSERT INTO T_Responsibility VALUES (:id, 'frmCS2', 1, :id, :role, :beg, :end, 'setup', 'A', :beg)",
                 "id", lUser, "role", ROLE, "beg", dtBeg, "end", dtEnd)
        Next

        ' This year's calendar, unless the database already holds one (db/90_seed.sql): the calendar
        ' keeps one per year.
        exec("INSERT INTO T_Calendar SELECT 900001, :year, 'Tax year', 'TY', 'O', 800, :beg, :end, 'setup', 'A', :beg " &
             "WHERE NOT EXISTS (SELECT 1 FROM T_Calendar WHERE mtaxYear = :year AND meffStatus = 'A')",
             "year", Today.Year, "beg", dtBeg, "end", dtEnd)
        ' The component runs from 1 January to 23:59:59 on 31 December of the current year, so any
        ' time of day today falls inside it.
        exec("INSERT INTO T_CalendarComponent VALUES (900001, 900001, 4, 'Assessment year', :from, :to, :beg, :end, 'setup', 'A', :beg)",
             "from", New Date(Today.Year, 1, 1), "to", New Date(Today.Year, 12, 31, 23, 59, 59), "beg", dtBeg, "end", dtEnd)

        ' Form frmCS2: the role may update (so it may edit), txtName is hidden and btnSave only viewed.
        exec("INSERT INTO T_PanelItem (mpanelItemId, mpanelId, mpanelItemName, mformName, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp) " &
             "VALUES (900001, 1, 'CS2', 'frmCS2', :beg, :end, 'setup', 'A', :beg)", "beg", dtBeg, "end", dtEnd)
        exec("INSERT INTO T_RoleFunction VALUES (900001, :role, 900001, 'frmCS2', 1, 0, 1, 0, 0, :beg, :end, 'setup', 'A', :beg)",
             "role", ROLE, "beg", dtBeg, "end", dtEnd)
        ' The counter gives ids 900001, 900002 and 900003 to txtName, btnSave and txtMemo in array
        ' order; the T_RoleControl rows below depend on that order.
        Dim i As Integer = 0
        For Each sControl As String In New String() {"txtName", "btnSave", "txtMemo"}
            i += 1
            exec("INSERT INTO T_PanelItemControl (mpanelItemControlId, mpanelItemId, mcontrolName, mbegEffDate, mendEffDate, muserId, meffStatus, mchangeTimeStamp) " &
                 "VALUES (:id, 900001, :name, :beg, :end, 'setup', 'A', :beg)", "id", 900000 + i, "name", sControl, "beg", dtBeg, "end", dtEnd)
        Next
        ' The third value, 900001, is txtName's control id from the loop above; txtMemo gets no
        ' row and is left to the role's own rights.
        exec("INSERT INTO T_RoleControl VALUES (900001, 900001, 900001, 0, 0, 1, :beg, :end, 'setup', 'A', :beg)", "beg", dtBeg, "end", dtEnd)
        ' The third value, 900002, is btnSave's control id.
        exec("INSERT INTO T_RoleControl VALUES (900002, 900001, 900002, 1, 0, 0, :beg, :end, 'setup', 'A', :beg)", "beg", dtBeg, "end", dtEnd)
    End Sub

    ''' <summary>
    ''' Encrypts through Encdec.encryptPassword, which returns the result in its ByRef argument; the
    ''' assert fails setup if encryption reports failure, and tests also call this to compare stored
    ''' values.
    ''' </summary>
    Public Shared Function encrypt(ByVal sText As String) As String
        Dim sEncrypted As String = ""
        Assert.True(New Encdec().encryptPassword(sText, String.Empty, sEncrypted, 0, ""))
        Return sEncrypted
    End Function

    ''' <summary>
    ''' The external id serves as the profile's name, and each user gets the same single prior
    ''' password, which the policy test later tries to reuse.
    ''' </summary>
    Private Sub addUser(ByVal lId As Integer, ByVal sExternalId As String, ByVal sPassword As String)
        exec("INSERT INTO T_UserProfile VALUES (:id, :beg, :end, :name, :beg, :end, :name, :pwd, :end, 'user', 0, 0, 3, 0, 0, 0, 'setup', 'A', :beg)",
             "id", lId, "beg", #1/1/2000#, "end", #12/31/9999#, "name", sExternalId, "pwd", encrypt(sPassword))
        exec("INSERT INTO T_PriorPassword VALUES (:id, :pwd, :beg, :end, 'setup', 'A', :beg, :id)",
             "id", lId, "pwd", encrypt("OLDPASS#1"), "beg", #1/1/1999#, "end", #12/31/9999#)
    End Sub
End Class

''' <summary>
''' Classes marked Collection("CS") share one CsFixture, and xUnit does not run tests of one
''' collection in parallel, which the shared rows and environment variable need.
''' </summary>
<CollectionDefinition("CS")>
Public Class CsCollection
    Implements ICollectionFixture(Of CsFixture)
End Class

''' <summary>
''' CS1 (log in, change a password) and CS2 (form and control security), through SecuritySystem as
''' a program calls it: getSecurityLoginInfo at start, the database clock, then login.
''' </summary>
<Collection("CS")>
Public Class SecurityTests
    ''' <summary>
    ''' Out values for every SecuritySystem call; xUnit creates a new SecurityTests for each test,
    ''' so they start fresh per test.
    ''' </summary>
    Private lErrno As Integer
    Private sErrDescr As String = ""

    ''' <summary>
    ''' Each assert passes sErrDescr as its message, so a failed setup shows the library's own error
    ''' text.
    ''' </summary>
    Private Function startSecurity() As SecuritySystem
        Dim oSecurity As New SecuritySystem
        Assert.True(oSecurity.getSecurityLoginInfo(lErrno, sErrDescr), sErrDescr)
        oSecurity.getBROSInfo.getCurrentTimeStamp()
        Return oSecurity
    End Function

    <Fact>
    Public Sub Login_WithTheStoredPassword_SetsTheActiveGroupAndRole()
        Dim oSecurity As SecuritySystem = startSecurity()

        ' The password is typed in lower case while the fixture stored it in upper case, so this
        ' also checks that login ignores case.
        Assert.True(oSecurity.login("CS1USER", "secret#1", "", "", lErrno, sErrDescr), sErrDescr)

        Assert.Equal(0, lErrno)
        Assert.Equal("Assessment", oSecurity.activeUserProfile.activeGroup.GroupName)
        Assert.Equal("Clerk", oSecurity.activeUserProfile.activeRole.RoleName)
        ' Starting at True means the False assertion shows isSuperUser actually wrote the flag.
        Dim bSuperUser As Boolean = True
        Assert.True(oSecurity.isSuperUser(bSuperUser, lErrno, sErrDescr))
        Assert.False(bSuperUser)
    End Sub

    <Fact>
    Public Sub Login_WithAWrongPassword_Gives1614()
        Dim oSecurity As SecuritySystem = startSecurity()

        Assert.False(oSecurity.login("CS1USER", "wrong#1", "", "", lErrno, sErrDescr))

        Assert.Equal(1614, lErrno)
    End Sub

    <Fact>
    Public Sub Login_WithoutTheRegistrysDataSource_Gives1616()
        Dim oSecurity As SecuritySystem = startSecurity()
        ' A first login with the full registry must succeed, so the later 1616 comes only from the
        ' missing DataSource line.
        Assert.True(oSecurity.login("CS1USER", "secret#1", "", "", lErrno, sErrDescr), sErrDescr)
        Dim sRegistry As String = Path.Combine(Path.GetTempPath(), "mvptax-registry-no-datasource.txt")
        ' Copies every registry line except the one starting "DataSource=" to a temp file.
        File.WriteAllLines(sRegistry, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registry.txt")).
                           Where(Function(s) Not s.StartsWith("DataSource=")))
        ' The variable points the registry reads at the copy; the Finally block clears it so later
        ' tests in the collection read the full file again.
        Environment.SetEnvironmentVariable("ADVAPI32_REGISTRY", sRegistry)
        Try
            ' The user logs in again, and the application's connection setup finds no data source.
            Assert.True(oSecurity.login("CS1USER", "secret#1", "", "", lErrno, sErrDescr), sErrDescr)
            ' The login itself still returns True; only the error number reports the missing data
            ' source.
            Assert.Equal(1616, lErrno)
            ' A new SecuritySystem reads the registry at startup and fails without the data
            ' source.
            Assert.False(New SecuritySystem().getSecurityLoginInfo(lErrno, sErrDescr))
        Finally
            Environment.SetEnvironmentVariable("ADVAPI32_REGISTRY", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ChangePassword_StoresTheNewAndThePriorPassword_AndEnforcesThePolicy()
        Dim oSecurity As SecuritySystem = startSecurity()
        ' The fifth argument of changePassword is the new password's length: 9 for "NEWPASS#2", 3
        ' for "NEW", 7 for "PW#1003".
        Assert.True(oSecurity.login("CS1PWD", "SECRET#1", "", "", lErrno, sErrDescr), sErrDescr)

        ' New password and confirmation differ, which the test pairs with 1610.
        Assert.False(oSecurity.changePassword("CS1PWD", "SECRET#1", "NEWPASS#2", "NEWPASS#3", 9, lErrno, sErrDescr))
        Assert.Equal(1610, lErrno)
        ' Three characters is below the policy minimum of 6, paired with 1606.
        Assert.False(oSecurity.changePassword("CS1PWD", "SECRET#1", "NEW", "NEW", 3, lErrno, sErrDescr))
        Assert.Equal(1606, lErrno)
        ' The fixture's prior password for every user, paired with 1609.
        Assert.False(oSecurity.changePassword("CS1PWD", "SECRET#1", "OLDPASS#1", "OLDPASS#1", 9, lErrno, sErrDescr))
        Assert.Equal(1609, lErrno)

        ' Two changes in a row typed in mixed case (the policy ignores case), the second to PW#1003,
        ' whose encrypted form holds a quote.
        lErrno = 0
        Assert.True(oSecurity.changePassword("CS1PWD", "Secret#1", "NewPass#2", "NewPass#2", 9, lErrno, sErrDescr), sErrDescr)
        Assert.True(oSecurity.changePassword("CS1PWD", "newpass#2", "PW#1003", "PW#1003", 7, lErrno, sErrDescr), sErrDescr)
        ' Differs from the current password only in case, paired with 1608.
        Assert.False(oSecurity.changePassword("CS1PWD", "pw#1003", "Pw#1003", "Pw#1003", 7, lErrno, sErrDescr))
        Assert.Equal(1608, lErrno)
        ' The password set two changes earlier, now a prior password under a uniqueness count of
        ' 3, again 1609.
        Assert.False(oSecurity.changePassword("CS1PWD", "pw#1003", "newPASS#2", "newPASS#2", 9, lErrno, sErrDescr))
        Assert.Equal(1609, lErrno)

        ' Read back from the database, on one SecuritySystem after another user's login: the new
        ' password logs in, the old one is a prior password; then the user is locked out.
        Dim oAgain As SecuritySystem = startSecurity()
        ' Cleared so a success is not judged against the error left by the failed calls above.
        lErrno = 0
        Assert.True(oAgain.login("CS1USER", "SECRET#1", "", "", lErrno, sErrDescr), sErrDescr)
        ' The fixture's original password no longer logs in once it has been changed.
        Assert.False(oAgain.login("CS1PWD", "SECRET#1", "", "", lErrno, sErrDescr))
        lErrno = 0
        Assert.True(oAgain.login("CS1PWD", "pw#1003", "", "", lErrno, sErrDescr), sErrDescr)
        ' Prior passwords hold encrypted text, so the test compares against the encrypted
        ' upper-case form of the original password.
        Assert.Contains(oAgain.activeUserProfile.myPriorPasswords.Cast(Of PriorPassword)(),
                        Function(o) o.priorPassword = CsFixture.encrypt("SECRET#1"))
        Assert.False(oAgain.changePassword("CS1PWD", "PW#1003", "Secret#1", "Secret#1", 8, lErrno, sErrDescr))
        Assert.Equal(1609, lErrno)
        ' Sets the lock directly in the database rather than through failed logins.
        exec("UPDATE T_UserProfile SET mlockedOut = 1 WHERE muserProfileId = :id", "id", CsFixture.CS1PWD)
        lErrno = 0
        Assert.False(oAgain.login("CS1PWD", "pw#1003", "", "", lErrno, sErrDescr))
        ' A locked-out user fails even with the current password, paired with 1604.
        Assert.Equal(1604, lErrno)
    End Sub

    ''' <summary>
    ''' The form getSecurityControls and GetFormControls are given: its controls sit in panel2.
    ''' </summary>
    Public Class CS2Form
        Inherits Form
        ''' <summary>
        ''' getSecurityControls and the menu test reach these as public fields: panel2 holds the
        ''' controls and MainMenu1 the menu.
        ''' </summary>
        Public panel2 As New System.Windows.Forms.Panel
        Public MainMenu1 As New MainMenu
        Public Sub New()
            Name = "frmCS2"
            Controls.Add(panel2)
            For Each sName As String In New String() {"txtName", "btnSave", "txtMemo", "txtOther"}
                ' Every control starts disabled, so one found enabled afterwards was enabled by
                ' the security code; txtOther has no panel item control row at all.
                panel2.Controls.Add(New TextBox With {.Name = sName, .Enabled = False})
            Next
        End Sub
    End Class

    <Fact>
    Public Sub GetSecurityControls_HidesOrDisablesTheFormsControlsForTheRole()
        Dim oSecurity As SecuritySystem = startSecurity()
        ' The role id is set in Config before the role's functions are loaded.
        Config.UserRoleId = CsFixture.ROLE
        Assert.True(oSecurity.getRoleFunctions(CsFixture.ROLE))
        Dim oForm As New CS2Form
        Dim dt As New DataTable
        dt.Columns.Add("ControlName", GetType(String))
        dt.Columns.Add("Subscript", GetType(Integer))
        dt.Columns.Add("Security", GetType(String))
        For Each sColumn As String In New String() {"CanEdit", "CanView", "CanHide"}
            dt.Columns.Add(sColumn, GetType(Boolean))
        Next
        For i As Integer = 0 To oForm.panel2.Controls.Count - 1
            ' Subscript is the control's index in panel2, and every row starts with security "N"
            ' and all three flags False.
            dt.Rows.Add(oForm.panel2.Controls(i).Name, i, "N", False, False, False)
        Next
        ' A WinForms control reports Visible as False while its form is not shown, so the form
        ' must be shown for btnSave's True to be observable.
        oForm.Show()

        oSecurity.getSecurityControls(oForm, dt)

        Assert.False(oForm.panel2.Controls("txtName").Visible)
        Assert.True(oForm.panel2.Controls("btnSave").Visible)
        Assert.False(oForm.panel2.Controls("btnSave").Enabled)
        ' txtMemo has no role control row, so it follows the role function's rights and ends up
        ' enabled.
        Assert.True(oForm.panel2.Controls("txtMemo").Enabled)
        Assert.False(oForm.panel2.Controls("txtOther").Enabled)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub GetFormControls_ListsTheFileMenuInControlsTxt()
        Dim oForm As New CS2Form
        Dim oFile As New MenuItem("File")
        oFile.MenuItems.Add("Open")
        oFile.MenuItems.Add("Exit")
        ' Help is added first and File second, so File sits at index 1 and Open and Exit at 0 and
        ' 1 inside it, as the expected lines show.
        oForm.MainMenu1.MenuItems.Add(New MenuItem("Help"))
        oForm.MainMenu1.MenuItems.Add(oFile)
        Directory.CreateDirectory("C:\Nordelin".Replace("\"c, Path.DirectorySeparatorChar))   ' the folder it writes to

        SecuritySystem.GetFormControls(oForm)

        ' The expected lines hold no entry for Help.
        Assert.Equal({"File :: 1 :: True :: True", "Open :: 0 :: True :: True", "Exit :: 1 :: True :: True"},
                     File.ReadAllLines("C:\Nordelin\controls.txt"))
    End Sub
End Class
