' A Windows Forms parameter panel for a status report. The user picks which status conditions to
' filter on (bankruptcy, judgement, suit, liquor licence, bad check flag, status code) and a sort
' order. On load it fills the status-code combo from the database, using the connection that the
' parent form's report factory supplies. Reading Parameters turns the checkboxes into 0/1 report
' parameters, plus a readable criteria sentence passed as a formula. The panel reports that it
' returns parameters rather than SQL. Every checkbox change rechecks whether all boxes are clear
' and, if so, shows an advisory warning.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPparamReportByStatus
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Cached parameter object. The getter creates it lazily, and the setter replaces it. The
    ''' getter writes into this same object, so any keys a caller set beforehand survive next to the
    ''' ones written here.
    ''' </summary>
    Private rp As ReportParameters
    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    Public Function GetBase() As UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    ''' <summary>
    ''' Returns Nothing because ReturnsSql is False. The caller is expected to use Parameters
    ''' instead.
    ''' </summary>
    Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get

            Dim pCurrBankruptcyDate As Integer = 0
            Dim pEndBankruptcyDate As Integer = 0
            Dim pHadSuitFiled As Integer = 0
            Dim pHaveLiquorLic As Integer = 0
            Dim pPastJudgementDate As Integer = 0
            Dim pHaveBadChkFlag As Integer = 0
            Dim pSortByPropertyIDText As String = "0"
            Dim pWithSDATCode As Integer = 0
            Dim sCriteria As String = "Boxes Checked: "
            Dim pSortbyPropertyID As Integer = 0
            ' Despite its name, this flag means "a phrase has already been appended". Each later
            ' phrase uses it to decide whether it needs a leading comma separator.
            Dim isFirst As Boolean = False

            ' If a caller assigned Nothing through the setter, a fresh object is created here.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If

            If cbBankruptcyNow.Checked Then
                pCurrBankruptcyDate = 1
                sCriteria = sCriteria & "Properties Currently in Bankruptcy"
                isFirst = True
            Else
                pCurrBankruptcyDate = 0
            End If
            ' Every flag is written whether or not its box is checked, so a reused rp never keeps
            ' a stale 1 from an earlier read.
            rp("pCurrBankruptcyDate") = pCurrBankruptcyDate

            If cbBankruptcyPast.Checked Then
                pEndBankruptcyDate = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties that have been in Bankruptcy"
                isFirst = True
            Else
                pEndBankruptcyDate = 0
            End If
            rp("pEndBankruptcyDate") = pEndBankruptcyDate

            If cbPastJudgement.Checked Then
                pPastJudgementDate = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties with a Judgement Date"
                isFirst = True
            Else
                pPastJudgementDate = 0
            End If
            rp("pPastJudgementDate") = pPastJudgementDate

            If cbSuitFiled.Checked Then
                pHadSuitFiled = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties that have had a suit filed"
                isFirst = True
            Else
                pHadSuitFiled = 0
            End If
            rp("pHadSuitFiled") = pHadSuitFiled

            If cbLiquorLicense.Checked Then
                pHaveLiquorLic = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties that have a Liquor License"
                isFirst = True
            Else
                pHaveLiquorLic = 0
            End If
            rp("pHaveLiquorLic") = pHaveLiquorLic

            If cbBadCheckFlag.Checked Then
                pHaveBadChkFlag = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties with a bad check flag"
                isFirst = True
            Else
                pHaveBadChkFlag = 0
            End If
            rp("pHaveBadChkFlag") = pHaveBadChkFlag

            ' The combo text appears in the criteria sentence only when this box is checked.
            ' pSDATDesc below is written on every read regardless.
            If cbSDATCode.Checked Then
                pWithSDATCode = 1
                If isFirst = True Then
                    sCriteria = sCriteria & ", "
                End If
                sCriteria = sCriteria & "Properties with the following SDAT Code: " & cboStatusCode.Text
                isFirst = True
            Else
                pWithSDATCode = 0
            End If
            rp("pWithSDATCode") = pWithSDATCode

            ' Example: with current bankruptcy and liquor licence checked and sort by name, the
            ' result is "Boxes Checked: Properties Currently in Bankruptcy, Properties that have a
            ' Liquor License.  Sort Order: Title Order Name." With no boxes checked, it becomes
            ' "Boxes Checked: .  Sort Order: ...".
            sCriteria = sCriteria & ".  "
            sCriteria = sCriteria & "Sort Order: "
            ' Any state other than the PropertyID radio checked counts as sorting by title order
            ' name (flag 0).
            If rbPropertyID.Checked Then
                pSortbyPropertyID = 1
                sCriteria = sCriteria & "PropertyID."
            Else
                pSortbyPropertyID = 0
                sCriteria = sCriteria & "Title Order Name."
            End If
            rp("pSortByPropertyID") = pSortbyPropertyID
            rp("pSDATDesc") = cboStatusCode.Text
            Dim pPayableTaxYear As String = " "
            ' The payable tax year formula is always set to a single space here.
            rp("PayableTaxYear", ReportParameters.Types.Formula) = pPayableTaxYear
            rp("Criteria", ReportParameters.Types.Formula) = sCriteria
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPparamReportByStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is a late-bound call, so the parent form must expose a FactoryCallback member that
        ' returns an IReportFactory. The control must therefore be hosted on such a form before
        ' Load fires.
        Dim fact As IReportFactory = CObj(Me.ParentForm).FactoryCallback()
        Dim dbConnection As OracleConnection = fact.DataConnection
        Dim sqlStr As String
        Dim row As DataRow
        Dim table As DataTable
        sqlStr = "select mTypeCode, mDescr from t_systype where msystypeCategoryID = 9400 ORDER BY mtypecode"
        Dim adapter As New OracleDataAdapter(sqlStr, dbConnection)
        Dim ds As New DataSet
        adapter.Fill(ds)
        cboStatusCode.BeginUpdate()
        table = ds.Tables(0)

        ' Only the description column (index 1) is added to the combo; the type codes are not
        ' kept. That is why the report receives the description text through pSDATDesc.
        For Each row In table.Rows
            cboStatusCode.Items.Add(row(1))
        Next
        cboStatusCode.EndUpdate()
        ' Selecting index 0 requires the query to have returned at least one row.
        cboStatusCode.SelectedIndex = 0
    End Sub
    Private Sub ShowWarningNoBoxesChecked()
        Dim strNoBoxesMessage As String
        strNoBoxesMessage = "Notice:  There are no Selection Criteria Boxes Checked.  This will result in " & vbCrLf
        strNoBoxesMessage = strNoBoxesMessage & "a very large report consisting of all personal property records.  Selection " & vbCrLf
        strNoBoxesMessage = strNoBoxesMessage & "criteria is recommended but not required."

        ' The warning is advisory only: it shows an OK-only box and does not stop the report or
        ' alter any checkbox.
        MsgBox(strNoBoxesMessage, MsgBoxStyle.OkOnly, "Large Report Warning")
    End Sub
    Private Sub CheckForNoButtonsChecked()
        ' This is true only when all seven filter boxes are clear. Because the check runs after
        ' every change, the warning appears when the last checked box is cleared. Checking a box
        ' can never trigger it.
        If cbBankruptcyNow.Checked = False _
            And cbBankruptcyPast.Checked = False _
            And cbPastJudgement.Checked = False _
            And cbSuitFiled.Checked = False _
            And cbLiquorLicense.Checked = False _
            And cbBadCheckFlag.Checked = False _
            And cbSDATCode.Checked = False Then
            ShowWarningNoBoxesChecked()
        End If
    End Sub

    ''' <summary>
    ''' All seven CheckedChanged handlers share the same body. They fire on programmatic changes as
    ''' well as user clicks, so setting a box from code can also raise the warning.
    ''' </summary>
    Private Sub cbBankruptcyNow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBankruptcyNow.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbBankruptcyPast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBankruptcyPast.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbPastJudgement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPastJudgement.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbSuitFiled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSuitFiled.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbLiquorLicense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLiquorLicense.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbBadCheckFlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBadCheckFlag.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub

    Private Sub cbSDATCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSDATCode.CheckedChanged
        CheckForNoButtonsChecked()
    End Sub
End Class
