' Gathers options for a report on user access by group, role, panel and control, and supplies both
' a SQL query and named report parameters. On load it fills the group list using the database
' connection from the parent form's factory. The two radio buttons enable that list only when
' specific groups are wanted. GetSql reads the same radio choice to either leave the query
' unfiltered or restrict it to the groups selected in the list. The Parameters getter turns the
' checkboxes into text flags and a quoted Criteria summary. Load must run before GetSql so the
' list has groups to choose from.
Imports Norrenia.MVPTax.MD.ReportLib


Public Class MVPparamUserIDReport
#Region "Additional parm functions added here"
#Region "Get Sql"
    Implements IMvpParameterComponent

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        ' Oracle query, using sysDate, that starts from each active, currently effective group.
        ' Every outer join carries its own effective-date and status test in the ON clause, so a
        ' group with no active roles, or a role with no users or functions, still yields a row
        ' with nulls rather than being dropped. The {0} slot sits in the WHERE clause after the
        ' group tests and receives the optional group restriction.
        Dim sqlText As String = "select T_Group.mGroupName, R.mRoleName, UP.mUserName, UP.mUserExternalID as MUSERID, " & _
                            "       PItem.mPanelItemDescription, " & _
                            "       RFunction.mCanView, RFunction.mCanUpdate, RFunction.mCanDelete, RFunction.mCanCreate, " & _
                            "       RFunction.mCanExecute, PIControl.mControlName, PIControl.mEnglishName, " & _
                            "       RControl.mCanEdit, RControl.mCanView, RControl.mCanHide " & _
                                "  from t_group " & _
                                "  left outer join T_Role R " & _
                                "        on T_Group.mGroupID = R.mGroupID " & _
                                "        and sysDate between R.mbegEffDate and R.mendEffDate " & _
                                "        and R.meffStatus = 'A' " & _
                                "  left outer join t_Responsibility RESP " & _
                                "        on R.mRoleID = RESP.mRoleID " & _
                                "        and sysDate between RESP.mbegEffDate and RESP.mendEffDate " & _
                                "        and RESP.meffStatus = 'A' " & _
                                "  left outer join T_UserProfile UP " & _
                                "        on RESP.mUserProfileID = UP.mUserProfileID " & _
                                "        and sysDate between UP.mbegEffDate and UP.mendEffDate " & _
                                "        and UP.meffStatus = 'A' " & _
                                "  left outer join T_RoleFunction RFunction " & _
                                "        on R.mRoleID = RFunction.mRoleID " & _
                                "        and sysDate between RFunction.mbegEffDate and RFunction.mendEffDate " & _
                                "        and RFunction.meffStatus = 'A' " & _
                                "   left outer join T_PanelItem PItem " & _
                                "        on RFunction.mPanelItemID = PItem.mPanelItemID " & _
                                "        and sysDate between PItem.mbegEffDate and PItem.mendEffDate " & _
                                "        and PItem.meffStatus = 'A' " & _
                                "   left outer join T_PanelItemControl PIControl " & _
                                "        on PItem.mPanelItemId = PIControl.Mpanelitemid " & _
                                "        and sysDate between PIControl.mbegEffDate and PIControl.mendEffDate " & _
                                "        and PIControl.meffStatus = 'A' " & _
                                "   left outer join T_RoleControl RControl " & _
                                "        on PIControl.mPanelItemControlID = RControl.mPanelItemControlID " & _
                                "        and sysDate between RControl.mbegEffDate and RControl.mendEffDate " & _
                                "        and RControl.meffStatus = 'A' " & _
                                "   where sysDate between T_Group.mbegEffDate and T_Group.mendEffDate " & _
                                "        and T_Group.meffStatus = 'A' " & _
                                "        {0} " & _
                                "  order by T_Group.mGroupName, R.mRoleName, PItem.mPanelItemDescription,  " & _
                                " PIControl.mControlDescription, UP.mUserName "
        ' Empty when all groups are wanted, leaving the WHERE clause unchanged; otherwise an extra
        ' AND condition with the list's GetInSet text placed right after IN.
        Dim groupInclude As String

        If AllGroupsRadio.Checked = True Then
            groupInclude = ""
        Else
            groupInclude = "and T_Group.mGroupName in " & MvpsqlListbox1.GetInSet
        End If

        ' String.Format fills only {0}; the query text holds no other braces, so formatting does
        ' not trip over it.
        Return String.Format(sqlText, groupInclude)

    End Function
#End Region


    Private Sub MVPparamUserIDReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim factory As Norrenia.MVPTax.MD.ReportLib.IReportFactory
        ' ParentForm is cast to Object so FactoryCallback is resolved late, at run time; loading
        ' fails if the hosting form lacks that member or it does not return an IReportFactory.
        factory = CType(CType(Me.ParentForm, Object).FactoryCallback, Norrenia.MVPTax.MD.ReportLib.IReportFactory)
        Dim cn As System.Data.OracleClient.OracleConnection = factory.DataConnection
        ' Lists each distinct name of a currently effective, active group, using the same tests
        ' the main query applies to groups.
        MvpsqlListbox1.SQL("select distinct mgroupname from t_group where meffStatus = 'A' and sysDate between mbegEffDate and mendEffDate", cn)

    End Sub

    Private Sub AllGroupsRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllGroupsRadio.CheckedChanged
        ' Both radio handlers set the list's Enabled state, so whichever button changes, the list
        ' is usable only while specific groups are chosen.
        MvpsqlListbox1.Enabled = Not AllGroupsRadio.Checked
    End Sub

    Private Sub SpecificGroupsRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecificGroupsRadio.CheckedChanged
        MvpsqlListbox1.Enabled = Me.SpecificGroupsRadio.Checked
    End Sub

    Private rp As ReportParameters
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters()
            End If

            ' The Boolean values are sent in their string form, True or False, rather than as
            ' Boolean values.
            rp("LimitToUpdate", ReportParameters.Types.String) = Me.LimitToUpdate.Checked.ToString
            rp("LimitToEdit", ReportParameters.Types.String) = Me.LimitToEdit.Checked.ToString
            rp("IncludeControls", ReportParameters.Types.String) = Me.IncludeControls.Checked.ToString

            Dim criteria As String
            If Me.AllGroupsRadio.Checked = True Then
                criteria = "Displays groups: all, "
            Else
                criteria = "Displays groups: specific, "
            End If
            If Me.LimitToUpdate.Checked = True Then
                criteria = criteria & "Panels: displays only those the role can update, "
            Else
                criteria = criteria & "Panels: displays all, "
            End If
            If Me.IncludeControls.Checked = True Then
                ' LimitToEdit shapes the summary text only when controls are included, though its
                ' flag is always sent above.
                If Me.LimitToEdit.Checked = True Then
                    criteria = criteria & "Controls: displays only those the role can update."
                Else
                    criteria = criteria & "Controls: displays all."
                End If
            Else
                criteria = criteria & "Controls: do not display."
            End If
            ' The summary is wrapped in literal double quotes, e.g. "Displays groups: all, Panels:
            ' displays all, Controls: do not display." with the quote marks included.
            rp("Criteria", ReportParameters.Types.String) = """" & criteria & """"

            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return True
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
#End Region
End Class
