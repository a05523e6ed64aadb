Imports Norrenia.MVPTax.MD.BR
Imports Norrenia.MVPTax.MD.CS

''' <summary>
''' The business stack's caller: one shared connection for CS and BR, a login through
''' SecuritySystem, then one real property loaded by its number.
''' Usage: BusinessExample user password propertyNumber
''' The "Prod" connection string comes from BusinessExample.exe.config, the security registry key
''' from registry.txt beside it (the advapi32 stand-in).
''' </summary>
Module BusinessExample
    Function Main(ByVal args() As String) As Integer
        Dim lErrNo As Integer
        Dim sErrDescr As String = ""

        If args.Length <> 3 Then
            Console.WriteLine("Usage: BusinessExample user password propertyNumber")
            Return 2
        End If

        ' CS and BR share one connection and one security system, as the code links them.
        Dim oTranConnect As New TranConnect
        Call (New MVPCalendar).EquateTranConnect(oTranConnect)
        Call (New SysType).EquateTranConnect(oTranConnect)
        Dim oSecurity As New SecuritySystem
        oSecurity.setBRSecuritySystem()

        ' At start: the security login info, the database clock (login's effective date), then login.
        If Not oSecurity.getSecurityLoginInfo(lErrNo, sErrDescr) Then
            Console.WriteLine("No security login info: " & errorText(lErrNo, sErrDescr))
            Return 1
        End If
        oSecurity.getBROSInfo.getCurrentTimeStamp()
        If Not oSecurity.login(args(0), args(1), "", "", lErrNo, sErrDescr) Then
            Console.WriteLine("Login failed: " & errorText(lErrNo, sErrDescr))
            Return 1
        End If
        Console.WriteLine("Logged in as " & oSecurity.activeUserProfile.UserExternalId & ", role " &
                          oSecurity.activeUserProfile.activeRole.RoleName)

        ' The user's preferences, else the defaults, for every part.
        Dim oPreference As New Preference
        oPreference.theUserProfile = oSecurity.activeUserProfile
        lErrNo = 0 : sErrDescr = ""
        If Not oPreference.getInfoByUserProfileId(lErrNo, sErrDescr) Then
            lErrNo = 0 : sErrDescr = ""
            oPreference.getDefaultInfo(lErrNo, sErrDescr)
        End If
        oPreference.setBRPreference()

        ' The assessment year in effect today, from the tax calendar.
        Dim oCalendar As New MVPCalendar
        Dim sTaxYear As String = ""
        lErrNo = 0 : sErrDescr = ""
        If Not oCalendar.getTaxYearForAssessments(Now, sTaxYear, lErrNo, sErrDescr) Then
            Console.WriteLine("No tax year: " & errorText(lErrNo, sErrDescr))
            Return 1
        End If

        Dim oProperty As New RealProperty
        oProperty.propertyNumber = args(2)
        lErrNo = 0 : sErrDescr = ""
        If Not oProperty.getInfo(CInt(sTaxYear), lErrNo, sErrDescr) Then
            Console.WriteLine(errorText(lErrNo, sErrDescr))
            Return 1
        End If
        Console.WriteLine("Property " & oProperty.propertyNumber & " (tax year " & sTaxYear & ")")
        Console.WriteLine("Owner:   " & oProperty.theDeededOwner.name)
        For Each oAddress As SiteAddress In oProperty.colSiteAddress
            Console.WriteLine("Site:    " & oAddress.StrtNum & " " & oAddress.StrtName & ", " & oAddress.StrtCity & " " & oAddress.StrtZip1)
        Next
        Return 0
    End Function

    ''' <summary>The description given, else the text of the error number from CS's error codes.</summary>
    Private Function errorText(ByVal lErrNo As Integer, ByVal sErrDescr As String) As String
        If lErrNo = 0 Then Return sErrDescr
        If sErrDescr <> "" Then Return lErrNo & " " & sErrDescr
        Dim oError As New ErrorHandler
        Dim sText As String = ""
        oError.errorNumber = lErrNo
        oError.getErrorDescr(sText)
        Return lErrNo & " " & sText
    End Function
End Module
