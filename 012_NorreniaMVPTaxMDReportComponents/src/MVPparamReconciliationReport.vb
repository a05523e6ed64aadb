' Builds the SQL query and the printed criteria for a payment reconciliation report from the
' choices made on a Windows Forms user control. GetSql turns the payment-source check boxes into
' an IN list of interface types. It then adds a date range on the column picked by the radio
' buttons and an optional batch number, and finishes with group columns and an ORDER BY taken from
' the user-ordered sort list. The list box, GetGroup and GetSortOrderBy all read one permutation
' array, mOrderArray, so reordering the list changes both the group columns and the row order. The
' Parameters property describes the same choices as text, and the Leave handlers correct the
' dates, payment sources and batch number when focus leaves each input.
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPparamReconciliationReport
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    Private Const LENDER_PS = "'R0124'"
    Private Const TAX_SALE_PS = "'R0157'"
    Private Const REM_OPC_PS = "'R0122','R0147'"

#Region "Sort Order definitions and lists"
    ''' <summary>
    ''' mSortOrderText and mSortOrderValue are parallel arrays: entry i of one is the display text
    ''' for the column or alias at entry i of the other. GetGroup matches on the value strings, so
    ''' changing a value needs the same change in its Select Case.
    ''' </summary>
    Private mSortOrderText() As String = {"Payment Source", _
                                          "Import Date", _
                                          "Batch Number", _
                                          "Postmark/Effective Date", _
                                          "Paid Date"}
    Private mSortOrderValue() As String = {"mPaymentSource", _
                                           "ict.mFileDate", _
                                           "tr.mBatchNumber", _
                                           "tr.mcasheffectivedate", _
                                           "tr.mcashprocessdate"}
    ''' <summary>
    ''' Current sort order, as indexes into the two arrays above, with position 0 as the first sort
    ''' key. It holds each of 0 to 4 exactly once because ModSortOrder only swaps entries. Several
    ''' loops run 0 To 4 directly, so adding a sort option means changing them as well.
    ''' </summary>
    Private mOrderArray() As Integer = {0, 1, 2, 3, 4}
#End Region

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase

        Return Me

    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Dim lPaySrcIn As String
        ' Three check boxes give eight combinations. The six with one or two boxes checked get
        ' explicit lists, and the Else covers both all checked and none checked, so either case
        ' selects every code. The chosen list is pasted into the SQL as text.
        If Not Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0122','R0147')"
        ElseIf Not Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0157')"
        ElseIf Not Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0157','R0122','R0147')"
        ElseIf Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0157','R0124')"
        ElseIf Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0122','R0147','R0124')"
        ElseIf Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
            lPaySrcIn = "('R0124')"
        Else
            lPaySrcIn = "('R0157','R0124','R0122','R0147')"

        End If
        Dim lSql As String

        ' Batch numbers below 700 map to '1' Remittance, 800 to 899 map to '3' Tax Sale, and 900
        ' to 999 map to '2' Lender. Batches 700 to 799 or 1000 and above get null in both columns.
        ' The mPaymentSource values are strings, so ordering by that alias compares text. GetGroup
        ' output follows mSettlement, and each piece begins with its own comma. The tax-year join
        ' builds the year followed by 99999, so 2015 becomes 201599999 before the BETWEEN.
        lSql = "select  tr.mbatchnumber as mBatchNumber " & vbCrLf & _
               "     ,tr.mamountpaid as mAmount  " & vbCrLf & _
               "     ,tr.mprocessingdate as mProcessingDate  " & vbCrLf & _
               "     ,tr.mcashprocessdate as mPaymentDate  " & vbCrLf & _
               "     ,tr.mcasheffectivedate as mEffectiveDate  " & vbCrLf & _
               "     ,ict.mFileDate as mFileDate  " & vbCrLf & _
               "     ,tr.mpropertynumber as mPropertyNumber  " & vbCrLf & _
               "     , case prop.mpropertytype  " & vbCrLf & _
               "            when 800 then 'Real Property'  " & vbCrLf & _
               "            when 801 then 'Personal Property' " & vbCrLf & _
               "       End as mPropertyType  " & vbCrLf & _
               "     , case " & vbCrLf & _
               "            when tr.mBatchNumber < 700 then '1'  " & vbCrLf & _
               "            when tr.mBatchNumber > 799 and tr.mBatchNumber < 900 then '3'  " & vbCrLf & _
               "            when tr.mBatchNumber > 899 and tr.mBatchNumber < 1000 then '2'  " & vbCrLf & _
               "       End as mPaymentSource  " & vbCrLf & _
               "     , case " & vbCrLf & _
               "            when tr.mBatchNumber < 700 then 'Remittance'  " & vbCrLf & _
               "            when tr.mBatchNumber > 799 and tr.mBatchNumber < 900 then 'Tax Sale'  " & vbCrLf & _
               "            when tr.mBatchNumber > 899 and tr.mBatchNumber < 1000 then 'Lender'  " & vbCrLf & _
               "       End as mPaySrcText  " & vbCrLf & _
               "     , tr.Msequencenumber as mReceiptNumber  " & vbCrLf & _
               "     , tr.mcashiernumber as mSettlement " & vbCrLf & _
               GetGroup(0) & GetGroup(1) & GetGroup(2) & _
               " from  t_remittance tr  " & vbCrLf & _
               " join t_interfacecontrol ict on tr.minterfacecontrolid=ict.minterfacecontrolid  " & vbCrLf & _
               " join t_property prop on tr.mpropertyid = prop.mpropertyid  " & vbCrLf & _
               " and Cast(tr.mtaxyear || '99999' as integer) between prop.mbegtaxyear and prop.mendtaxyear   " & vbCrLf & _
               " where tr.mvpprocessstatus = 'P' " & vbCrLf & _
               " and ict.minterfacetype in " & lPaySrcIn & vbCrLf & _
               " and tr.mEndEffDate >= TO_DATE('31-DEC-9999', 'DD-MON-YYYY')  " & vbCrLf & _
               " and prop.mendeffdate >= to_date ('31-DEC-9999', 'DD-MON-YYYY') and prop.meffstatus = 'A' "

        ' At most one date filter is added, tried in the order effective, import, paid, and if no
        ' button is checked there is no date filter. Dates are formatted with the invariant
        ' culture so the month/day order always matches the MM/DD/YYYY mask, whatever the user's
        ' locale.
        If Me.btnEffectDate.Checked = True Then
            ' Both bounds are built at 00:00:00. A row later in the day on the To date falls
            ' outside the range.
            lSql = lSql & " and tr.mcasheffectivedate between to_date ('" & Me.mcStart.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS')" & _
                  "                      and  to_date ('" & Me.mcEnd.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
        ElseIf Me.btnImportDate.Checked = True Then
            lSql = lSql & " and ict.mFileDate between to_date ('" & Me.mcStart.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS')" & _
                  "                      and  to_date ('" & Me.mcEnd.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
        ElseIf Me.btnPaidDate.Checked = True Then
            lSql = lSql & " and tr.mcashprocessdate between to_date ('" & Me.mcStart.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS')" & _
                  "                      and  to_date ('" & Me.mcEnd.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & _
                  " 00:00:00','MM/DD/YYYY HH24:MI:SS') "
        End If
        ' CInt converts the trimmed text, so non-numeric text throws here. batchNumberTB_Leave
        ' normally clears such text first. Decimal text such as 12.5 is accepted and rounded to
        ' 12. The result is concatenated as a number, without quotes.
        If Me.batchNumberTB.Text.Trim.Length > 0 Then
            lSql = lSql & " and tr.mBatchNumber = " & CInt(Me.batchNumberTB.Text.Trim)
        End If
        ' All five keys are used in mOrderArray order, while only the first three also become
        ' group columns.
        lSql = lSql & " ORDER BY " & GetSortOrderBy()

        ' The full SQL text is written to any attached trace listeners.
        System.Diagnostics.Trace.WriteLine("ReconcileRpt SQL is:" & lSql)

        Return lSql
    End Function

    ''' <summary>
    ''' The getter rebuilds the Criteria and TitleDate entries on every call, overwriting them even
    ''' in an object supplied through the setter; other entries are left as they are. Dates here use
    ''' the current culture's short date format, unlike the invariant format used in GetSql.
    ''' </summary>
    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim paramDescription As String
            Dim dtDescription As String = ""
            ' The parameters object is created on first read if the setter was never called.
            If rp Is Nothing Then
                rp = New ReportParameters()
            End If
            paramDescription = "Print By: "
            If Me.btnEffectDate.Checked = True Then
                dtDescription = "For Effective Date "
                paramDescription = paramDescription & " Effective Date, "
            ElseIf Me.btnImportDate.Checked = True Then
                dtDescription = "For Import Date "
                paramDescription = paramDescription & " Import Date, "
            ElseIf Me.btnPaidDate.Checked = True Then
                dtDescription = "For Payment Date "
                paramDescription = paramDescription & " Payment Date, "
            End If
            dtDescription = dtDescription & Me.mcStart.Value.ToShortDateString() & " - " & Me.mcEnd.Value.ToShortDateString()

            paramDescription = paramDescription & " Beginning Date: " & Me.mcStart.Value.ToShortDateString() & ", "
            paramDescription = paramDescription & " Ending Date: " & Me.mcEnd.Value.ToShortDateString() & ", "
            paramDescription = paramDescription & " Batch Number: " & Me.batchNumberTB.Text & ", "
            paramDescription = paramDescription & " Payment Source: "
            ' Same condition order as GetSql, so the text matches the IN list actually queried;
            ' both none checked and all checked print ALL.
            If Not Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Remittance\Official Payment Corp."
            ElseIf Not Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Tax Sale"
            ElseIf Not Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Tax Sale and Remittance\Official Payment Corp."
            ElseIf Me.LenderCkB.Checked And Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Tax Sale and Lender"
            ElseIf Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Lender and Remittance\Official Payment Corp."
            ElseIf Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
                paramDescription = paramDescription & "Lender"
            Else
                paramDescription = paramDescription & "ALL"
            End If
            rp("Criteria", ReportParameters.Types.Misc) = paramDescription
            rp("TitleDate", ReportParameters.Types.Misc) = dtDescription
            Return rp
        End Get
        Set(ByVal value As ReportLib.ReportParameters)
            rp = value
        End Set
    End Property

    ''' <summary>
    ''' Kept between calls so values set by the caller and the two entries written by the getter
    ''' live in one object.
    ''' </summary>
    Private rp As ReportParameters

    ''' <summary>
    ''' Emits two select columns, GroupN and GroupTextN, for the sort key at position pGroup of
    ''' mOrderArray. GetSql calls it for 0, 1 and 2, so the top three sort keys become the group
    ''' columns. Each returned piece starts with a comma so it can follow the last select column
    ''' directly. A value matching no Case returns an empty string.
    ''' </summary>
    Private Function GetGroup(ByVal pGroup As Integer) As String
        Dim lSortOrder As String
        lSortOrder = mSortOrderValue(mOrderArray(pGroup))
        Dim lGroupSql As String = String.Empty
        Select Case lSortOrder
            Case "mPaymentSource"
                ' For grouping, Remittance is 1, Tax Sale is 2 and Lender is 3, numbered as
                ' integers. The matching GroupText column carries the total label for the same
                ' batch ranges.
                lGroupSql = lGroupSql & " ,CASE when tr.mBatchNumber < 700 then 1 " & _
                            " when tr.mBatchNumber > 799 and tr.mBatchNumber < 900 then 2 " & _
                            "  when tr.mBatchNumber > 899 and tr.mBatchNumber < 1000 then 3 " & _
                            "END as Group" & pGroup & " " & vbCrLf
                lGroupSql = lGroupSql & " ,CASE when tr.mBatchNumber < 700 then 'Total: Remittance' " & _
                            " when tr.mBatchNumber > 799 and tr.mBatchNumber < 900 then 'Total: Tax Sale' " & _
                            "  when tr.mBatchNumber > 899 and tr.mBatchNumber < 1000 then 'Total: Lender' " & _
                            "END as GroupText" & pGroup & " " & vbCrLf
            Case "ict.mFileDate"
                ' Dates become yyyymmdd integers, so numeric order equals date order and the time
                ' of day is dropped from the group key.
                lGroupSql = lGroupSql & " ,cast(to_char(ict.mFileDate, 'yyyymmdd') as integer) as Group" & _
                                                pGroup & " " & vbCrLf
                lGroupSql = lGroupSql & " ,'Total: Import Date ' || to_char(ict.mFileDate, 'mm/dd/yyyy') as GroupText" & _
                                                pGroup & " " & vbCrLf
            Case "tr.mBatchNumber"
                ' The '09999' mask pads to five digits and the cast turns it back into the plain
                ' number, so 905 becomes 00905 as text and 905 as the group value.
                lGroupSql = lGroupSql & " ,cast(to_char (tr.mBatchNumber, '09999') as integer) as Group" & _
                                                pGroup & " " & vbCrLf
                lGroupSql = lGroupSql & " ,'Total: Batch Number ' || to_char (tr.mBatchNumber, '9999') as GroupText" & _
                                                pGroup & " " & vbCrLf
            Case "tr.mcasheffectivedate"
                lGroupSql = lGroupSql & " ,cast(to_char(tr.mcasheffectivedate, 'yyyymmdd') as integer) as Group" & _
                                                pGroup & " " & vbCrLf
                lGroupSql = lGroupSql & " ,'Total: Postmark Date ' || to_char(tr.mcasheffectivedate, 'mm/dd/yyyy') as GroupText" & _
                                                pGroup & " " & vbCrLf
            Case "tr.mcashprocessdate"
                lGroupSql = lGroupSql & " ,cast(to_char(tr.mcashprocessdate, 'yyyymmdd') as integer) as Group" & _
                                                pGroup & " " & vbCrLf
                lGroupSql = lGroupSql & " ,'Total: Paid Date ' || to_char(tr.mcashprocessdate, 'mm/dd/yyyy') as GroupText" & _
                                                pGroup & " " & vbCrLf
        End Select
        Return lGroupSql
    End Function


    ''' <summary>
    ''' Joins the five SQL values with commas in mOrderArray order. For example, after Batch Number
    ''' is moved up once from the default order, this returns
    ''' mPaymentSource,tr.mBatchNumber,ict.mFileDate,tr.mcasheffectivedate,tr.mcashprocessdate.
    ''' </summary>
    Private Function GetSortOrderBy() As String
        Dim lSortOrderBy As String = String.Empty
        Dim lOrderByComma As String = String.Empty
        Dim lIdx As Integer

        For lIdx = 0 To 4

            lSortOrderBy = lSortOrderBy & lOrderByComma & mSortOrderValue(mOrderArray(lIdx))
            lOrderByComma = ","

        Next

        Return lSortOrderBy
    End Function


    ''' <summary>
    ''' Always True, declaring that this control supplies report parameters; ReturnsSql does the
    ''' same for GetSql.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return True
    End Function

    ''' <summary>
    ''' Runs when the end picker loses focus. If the end date is earlier than the start date, it
    ''' shows a warning and sets the end date equal to the start, so the BETWEEN bounds are not left
    ''' reversed.
    ''' </summary>
    Private Sub mcEnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcEnd.Leave

        If Me.mcEnd.Value < Me.mcStart.Value Then
            MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'To' date will be set to 'From' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")

            Me.mcEnd.Value = Me.mcStart.Value
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the end-date check, but here the start date is moved to match the end date.
    ''' </summary>
    Private Sub mcStart_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcStart.Leave

        If Me.mcEnd.Value < Me.mcStart.Value Then
            MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'From' date will be set to 'To' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")

            Me.mcStart.Value = Me.mcEnd.Value
        End If
    End Sub

    Private Sub SelectAllBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllBtn.Click
        Me.LenderCkB.Checked = True
        Me.TaxSaleCkB.Checked = True
        Me.RemitOPCCkB.Checked = True

    End Sub

    ''' <summary>
    ''' Clearing leaves no source checked until the group box loses focus, and PaymentScGB_Leave
    ''' then checks one.
    ''' </summary>
    Private Sub ClearAllBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllBtn.Click
        Me.LenderCkB.Checked = False
        Me.TaxSaleCkB.Checked = False
        Me.RemitOPCCkB.Checked = False

    End Sub

    ''' <summary>
    ''' When focus leaves the group box with no source checked, this checks the Remittance box.
    ''' Without it, GetSql would treat none checked as every source.
    ''' </summary>
    Private Sub PaymentScGB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PaymentScGB.Leave
        If Not Me.LenderCkB.Checked And Not Me.TaxSaleCkB.Checked And Not Me.RemitOPCCkB.Checked Then
            MsgBox("Payment Source must be selected.  The default payment source has been selected for you.", MsgBoxStyle.Critical, "DATE RANGE ERROR")
            Me.RemitOPCCkB.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Validates by trying CInt on the trimmed text. Non-numeric text or a value outside the
    ''' Integer range clears the box and shows a message. When the configuration switch is on, the
    ''' exception is rethrown instead, after the text is cleared and before any message appears.
    ''' Empty text is skipped and means no batch filter.
    ''' </summary>
    Private Sub batchNumberTB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles batchNumberTB.Leave
        Dim tb As TextBox
        tb = CType(sender, TextBox)
        Dim msg As String = String.Empty
        If tb.Text.Trim().Length > 0 Then
            Try
                Dim lValidateInt As Integer = CInt(tb.Text.Trim())
            Catch ex As Exception
                msg = "Please enter a valid Batch Number.  " & tb.Text.Trim() & " must be numeric."
                tb.Text = String.Empty
                If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                    Throw ex
                End If
            End Try
            If msg.Length > 0 Then MsgBox(msg, MsgBoxStyle.Critical, "BATCH NUMBER ERROR")

        End If


    End Sub

    Private Sub MVPparamReconciliationReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLbSortOrder()
    End Sub


    ''' <summary>
    ''' Rebuilds the list from mOrderArray, so the display order is the sort order. Each item
    ''' carries both its display text and its SQL value. Selection is reset to the top item, so the
    ''' move handlers select again afterwards.
    ''' </summary>
    Private Sub LoadLbSortOrder()
        Me.lbSortOrder.Items.Clear()
        Dim lIdx As Integer
        For lIdx = 0 To 4

            Me.lbSortOrder.Items.Add(New clsListControlItem(mSortOrderText(mOrderArray(lIdx)), _
                                                       mSortOrderValue(mOrderArray(lIdx))))

        Next
        Me.lbSortOrder.SelectedIndex = 0
    End Sub

    Private Sub btnOrderUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrderUp.Click
        ' With nothing selected, the click only selects the top item and moves nothing.
        If Me.lbSortOrder.SelectedIndex = -1 Then
            Me.lbSortOrder.SelectedIndex = 0
            Exit Sub
        End If
        Me.btnOrderUp.Enabled = False
        Dim lIdx As Integer = Me.lbSortOrder.SelectedIndex
        ' For example, with index 2 selected under the default order, positions 1 and 2 swap to
        ' give mOrderArray {0,2,1,3,4}. Index 1 is then selected again, so the highlight follows
        ' the moved item.
        If lIdx <> 0 Then  'the top element can't be moved up
            ModSortOrder(lIdx, lIdx - 1)
            Me.LoadLbSortOrder()
            Me.lbSortOrder.SelectedIndex = lIdx - 1
        End If

        Me.btnOrderUp.Enabled = True

    End Sub

    Private Sub btnOrderDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrderDown.Click
        If Me.lbSortOrder.SelectedIndex = -1 Then
            Me.lbSortOrder.SelectedIndex = 0
            Exit Sub
        End If

        Me.btnOrderDown.Enabled = False
        Dim lIdx As Integer = Me.lbSortOrder.SelectedIndex
        ' The last position, index 4, cannot move down; this matches the five-entry arrays.
        If lIdx <> 4 Then
            ModSortOrder(lIdx, lIdx + 1)
            Me.LoadLbSortOrder()
            Me.lbSortOrder.SelectedIndex = lIdx + 1
        End If

        Me.btnOrderDown.Enabled = True

    End Sub

    ''' <summary>
    ''' Swaps two positions of mOrderArray, which keeps each index present exactly once. Callers
    ''' pass adjacent indexes that are already checked to be within 0 to 4.
    ''' </summary>
    Private Sub ModSortOrder(ByVal pFromIdx As Integer, ByVal pToIdx As Integer)
        Dim lOrderArrayHold As Integer = mOrderArray(pFromIdx)
        mOrderArray(pFromIdx) = mOrderArray(pToIdx)
        mOrderArray(pToIdx) = lOrderArrayHold

    End Sub

End Class
