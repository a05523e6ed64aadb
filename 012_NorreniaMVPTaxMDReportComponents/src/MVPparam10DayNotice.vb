' Collects a property number, sender name and title, and one refund check for a report, and hands
' them to the host as ReportParameters. On load it replaces the parent form's button Click handler
' with NewbtnOK_Click. That handler validates the property number, looks up refund checks in
' t_refunds, and forwards to the parent's btnOK_Click once exactly one check exists or the user
' has picked one. A single check is held in the CheckNum, CheckAmount and CheckDate fields, while
' several checks fill the combo box. The Parameters getter reads from whichever source the combo
' box's Enabled state indicates.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient
Public Class MVPparam10DayNotice
    Implements IMvpParameterComponent
    Dim strProperty As String = ""
    ''' <summary>
    ''' Default mask, matching "Real Property" and an empty type;
    ''' cboPropertyType_SelectedIndexChanged replaces it, and processPropertyMask applies it.
    ''' </summary>
    Dim strPropertyNoMask As String = "####A-###A"

    Private rp As ReportParameters
    ''' <summary>
    ''' Reset on every lookup and filled only when exactly one refund row matches; the Parameters
    ''' getter reads them while the combo box is disabled.
    ''' </summary>
    Dim CheckNum, CheckAmount, CheckDate As String
    ''' <summary>
    ''' Holds the parent's btnOK_Click delegate that Load detaches from the button; forwarding is
    ''' done by a late-bound call instead.
    ''' </summary>
    Private oldhandler As [Delegate]

    ''' <summary>
    ''' One refund row offered in the combo box; ToString supplies the text the list displays.
    ''' </summary>
    Public Class ChecknumberItem
        Public CheckNumber As String
        Public Amount As String
        Public MyDate As String
        Public Overrides Function ToString() As String
            Return String.Format("Number {0} on {1} for ${2}", CheckNumber, MyDate, Amount)
        End Function

        Public Sub New(ByVal ACheckNumber As String, ByVal AAmount As String, ByVal ADate As String)
            CheckNumber = ACheckNumber
            Amount = AAmount
            ' Callers already pass a short date string, so this re-parses and re-formats it in the
            ' current culture.
            MyDate = Date.Parse(ADate).ToShortDateString
        End Sub
    End Class

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql

    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Created on first read; an instance supplied through the setter is reused, and its
            ' entries are overwritten on each read.
            If rp Is Nothing Then rp = New ReportParameters
            rp("pPropNum") = PropNumTextbox.Text
            rp("senderName", ReportParameters.Types.CrystalReportParameter) = SenderNameTextBox.Text
            rp("senderTitle", ReportParameters.Types.CrystalReportParameter) = SenderTitleTextBox.Text
            ' Enabled only after a lookup found several checks, and NewbtnOK_Click forwards in
            ' that case only when an item is selected.
            If (CheckNumberComboBox.Enabled) Then  'check # entered by user

                rp("pCheckNum") = DirectCast(CheckNumberComboBox.SelectedItem, ChecknumberItem).CheckNumber
                ' The same check number is sent a second time as a Crystal parameter, and the date
                ' below is sent both ways.
                rp("CheckNumString", ReportParameters.Types.CrystalReportParameter) = rp("pCheckNum")
                rp("CheckAmount", ReportParameters.Types.CrystalReportParameter) = DirectCast(CheckNumberComboBox.SelectedItem, ChecknumberItem).Amount
                rp("CheckDate", ReportParameters.Types.CrystalReportParameter) = DirectCast(CheckNumberComboBox.SelectedItem, ChecknumberItem).MyDate
                rp("pCheckIssueDate") = DirectCast(CheckNumberComboBox.SelectedItem, ChecknumberItem).MyDate
            Else
                ' Single-check path; after a lookup with no rows these fields are empty strings.
                rp("pCheckNum") = CheckNum
                rp("CheckNumString", ReportParameters.Types.CrystalReportParameter) = rp("pCheckNum")
                rp("CheckAmount", ReportParameters.Types.CrystalReportParameter) = CheckAmount
                rp("CheckDate", ReportParameters.Types.CrystalReportParameter) = CheckDate
                rp("pCheckIssueDate") = CheckDate
            End If
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value

        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Function TestForMultipleChecks() As Integer
        ' Late-bound: the parent form must expose FactoryCallback returning an IReportFactory.
        Dim fact As IReportFactory = CType(ParentForm, Object).FactoryCallback

        Dim conn As OracleConnection = fact.DataConnection

        ' Wildcards on both sides match any property number containing the entered text. Rows
        ' dated on or before 1/1/1910 are excluded, and ordering by amount lists the smallest
        ' refund first.
        Dim str As String = "select MREFUNDCHECKNUMBER, MCHECKISSUANCEDATE, MAMOUNT from t_refunds trf where trf.mpropertynumber like '%' || :pPropNum || '%' AND trf.mcheckissuancedate > to_date('1/1/1910','mm/dd/yyyy') order by mamount"

        Dim tbl As New DataTable
        Dim adp As New OracleDataAdapter(str, conn)
        adp.SelectCommand.Parameters.AddWithValue("pPropNum", PropNumTextbox.Text)
        adp.Fill(tbl)

        ' Cleared first so a single-check result from an earlier number is not reused.
        CheckNum = "" : CheckAmount = "" : CheckDate = ""
        If tbl.Rows.Count = 0 Then
            Return 0
        ElseIf tbl.Rows.Count = 1 Then
            CheckNum = tbl.Rows(0)("MREFUNDCHECKNUMBER")
            CheckAmount = tbl.Rows(0)("MAMOUNT")
            CheckDate = Date.Parse(tbl.Rows(0)("MCHECKISSUANCEDATE")).ToShortDateString
            Return 1
        Else

            ' Refilled only while disabled; on a second click the list and the user's selection
            ' are kept so SelectedIndex stays valid.
            If Not CheckNumberComboBox.Enabled Then
                CheckNumberComboBox.Items.Clear()
                For Each dr As DataRow In tbl.Rows
                    CheckNumberComboBox.Items.Add(New ChecknumberItem(dr("MREFUNDCHECKNUMBER"), dr("MAMOUNT"), Date.Parse(dr("MCHECKISSUANCEDATE")).ToShortDateString))
                Next
            End If
        End If
        Return tbl.Rows.Count

    End Function

    ''' <summary>
    ''' Trace with three checks: the first click fills and enables the combo box and does not
    ''' forward. A second click with an item chosen returns 3 and keeps the list, and because
    ''' SelectedIndex &gt;= 0 it forwards.
    ''' </summary>
    Private Sub NewbtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PropNumTextbox.Text.Length = 0 Then
            MessageBox.Show("No property number is entered." & vbCrLf _
                            & "Please enter a correct property number.", "Invalid Property Number", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            PropNumTextbox.Focus()

        Else

            Dim Numchecks As Integer = TestForMultipleChecks()
            If Numchecks > 1 Then
                If Not CheckNumberComboBox.Enabled Then
                    MsgBox("This property has multiple refund checks. Please select one from the list box.")
                    CheckMessageLabel.Visible = True
                    CheckNumberComboBox.Enabled = True
                    CheckNumberComboBox.Focus()
                ElseIf CheckNumberComboBox.SelectedIndex < 0 Then
                    MsgBox("Please select a refund check number from the combo box.")
                End If
            ElseIf Numchecks = 0 Then
                MsgBox("This property has no checks associated with it.")
            End If

            If Numchecks = 1 Or (Numchecks > 1 And CheckNumberComboBox.SelectedIndex >= 0) Then
                ' Late-bound call into the parent's own OK logic, which the user would otherwise
                ' have reached directly.
                CType(ParentForm, Object).btnOK_Click(sender, e)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Masks the number with the current strPropertyNoMask, upper-cases it, and writes the result
    ''' back through the ByRef argument as well as returning it.
    ''' </summary>
    Public Function processPropertyMask(ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As String
        Dim clsMask As New Masker 'run the property mask method
        sPropertyNumber = clsMask.maskString(strPropertyNoMask, sPropertyNumber, True, 0, "").ToUpper  'pass back out into the text boxes
        clsMask = Nothing
        Return sPropertyNumber

    End Function

    Private Sub MVPparam10DayNotice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'hook into the parent form's OK button click event

        Dim obj As Object = ParentForm
        Dim objControl As System.Windows.Forms.Button
        Dim objEventInfo As System.Reflection.EventInfo
        Dim typ As System.Type

        ' Late-bound; a parent without a PrintButton member throws, and the control then falls
        ' back to the form's AcceptButton.
        Try
            objControl = obj.PrintButton

        Catch
            objControl = obj.AcceptButton
        End Try

        typ = objControl.GetType
        objEventInfo = typ.GetEvent("Click")


        ' Binding by name to the parent's btnOK_Click lets RemoveEventHandler detach it, so only
        ' the validating handler runs on Click.
        oldhandler = System.[Delegate].CreateDelegate(objEventInfo.EventHandlerType, obj, "btnOK_Click")
        objEventInfo.RemoveEventHandler(objControl, oldhandler)
        Dim newhandler As [Delegate] = System.[Delegate].CreateDelegate(objEventInfo.EventHandlerType, Me, "NewbtnOK_Click")
        objEventInfo.AddEventHandler(objControl, newhandler)


    End Sub

    ''' <summary>
    ''' A changed number makes any loaded check list stale; disabling the combo box forces the next
    ''' OK to query and refill it.
    ''' </summary>
    Private Sub PropNumTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropNumTextbox.TextChanged
        CheckMessageLabel.Visible = False
        CheckNumberComboBox.Enabled = False

    End Sub


    Private Sub PropNumTextbox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropNumTextbox.LostFocus
        If PropNumTextbox.Text.Length > 0 Then
            ' The trimmed expression is passed, so the ByRef write does not reach the textbox; the
            ' next line assigns the result.
            strProperty = processPropertyMask(PropNumTextbox.Text.Trim)
            PropNumTextbox.Text = strProperty
        End If
    End Sub

    Private Sub PropNumTextbox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropNumTextbox.GotFocus
        'we prompt user for property number mask does above in the lostFocus event, but we prevent
        'cursor from moving to property textbox if user has not chosen a property type. This is not in lost focus event because we don't want to prevent cursor from moving when using "tab" to move around fields.
        If Len(cboPropertyType.SelectedItem) < 1 Then
            MessageBox.Show("No property type is selected." & vbCrLf _
                            & "Please select a property type before inserting a property number.", "Invalid Property Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboPropertyType.Focus()

        End If
    End Sub

    Private Sub cboPropertyType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPropertyType.SelectedIndexChanged
        ' Clearing the text also raises TextChanged, which disables the check list.
        PropNumTextbox.Text = ""
        Select Case cboPropertyType.SelectedItem.ToString
            Case "Real Property"
                strPropertyNoMask = "####A-###A"
            Case "Personal Property"
                strPropertyNoMask = "A-########"
            Case "Utility Property"
                strPropertyNoMask = "#-########"
            Case ""
                strPropertyNoMask = "####A-###A"
            Case Else
                ' The previous mask stays in effect for an unrecognised type.
                MsgBox("Improper Property Type selected. Please correct.")

        End Select
    End Sub

End Class
