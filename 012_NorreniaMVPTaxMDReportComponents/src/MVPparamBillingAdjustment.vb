' Provides a report parameter panel for billing adjustments. Four checked lists (property type,
' adjustment type, adjustment method, made by) and two date controls are turned into named report
' parameters whenever the Parameters property is read. The getter first calls taxYear, which asks
' the database for the tax year that covers both dates. It then maps each list's checked items to
' parenthesized value lists or 0/1 flags and builds a readable Criteria string. Select-all and
' clear-all buttons, and the Online item of the method list, change the checked state that the
' getter later reads.
Option Explicit On
Imports Norrenia.MVPTax.MD.ReportLib


Public Class MVPparamBillingAdjustment
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' All four lists start fully checked, so a Parameters read with no user changes takes the
    ''' both-items branch for each list. If the method list holds an item named Online, checking it
    ''' here also raises ItemCheck, which enables the made-by controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SelectAll(clBoxPropertyType)
        SelectAll(clBoxAdjustType)
        SelectAll(clBoxAdjustMethod)
        SelectAll(clBoxAdjustMadeBy)
    End Sub
    ''' <summary>
    ''' ControlType is untyped, so Items.Count and SetItemChecked bind late at run time and any
    ''' object exposing them works. An empty list simply skips the loop.
    ''' </summary>
    Private Sub SelectAll(ByVal ControlType)
        For x As Integer = 0 To ControlType.Items.Count - 1
            ControlType.SetItemChecked(x, True)
        Next
    End Sub
    ''' <summary>
    ''' Mirrors SelectAll by unchecking every item. The getter then treats an all-unchecked list
    ''' like its final Else branch.
    ''' </summary>
    Private Sub ClearAll(ByVal ControlType)
        For x As Integer = 0 To ControlType.Items.Count - 1
            ControlType.SetItemChecked(x, False)
        Next
    End Sub

    ''' <summary>
    ''' Returns the control itself so the host can place it on its form.
    ''' </summary>
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False

    End Function

#Region "parameters"
    ''' <summary>
    ''' Created on the first read of Parameters and reused afterwards, so each read overwrites the
    ''' same keys. After a Set, later reads write into the object that was supplied.
    ''' </summary>
    Private rp As ReportParameters
    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim Criteria As String
            Dim PrpType As String = ""
            If rp Is Nothing Then
                rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
            End If
            ' Reading the property has side effects. A mismatched date range shows a message box
            ' on every read, and an empty property-type list gets its first item checked.
            Dim yr As String = taxYear()
            ' taxYear returns "ERR" when the dates do not resolve to one shared tax year. The
            ' value is replaced by "9988" so the report still receives a year.
            If yr.Equals("ERR") Then
                MsgBox("The date range selected is not in the same Tax Year. Please select a date range that is in the same Tax Year.", MsgBoxStyle.Critical, "TAX YEAR ERROR")
                yr = "9988"
            End If
            ' With no property type checked, the year is likewise forced to "9988" and item 0 is
            ' checked. Because this happens before the property-type checks below, pPersonalProp
            ' becomes 1 and PrpType starts with item 0's text.
            If Me.clBoxPropertyType.GetItemChecked(0) = False And Me.clBoxPropertyType.GetItemChecked(1) = False And Me.clBoxPropertyType.GetItemChecked(2) = False Then
                yr = "9988"
                clBoxPropertyType.SetItemCheckState(0, CheckState.Checked)
            End If

            rp("pTaxYear") = yr
            rp("pDtBegin") = mcStart.Value.ToShortDateString
            rp("pDtEnd") = mcEnd.Value.ToShortDateString
            'Adjustment Type
            If clBoxAdjustType.GetItemChecked(0) = True And clBoxAdjustType.GetItemChecked(1) = True Then
                ' Only items 0 and 1 are examined, and the Else covers both "item 1 only" and
                ' "nothing checked", so an empty list yields ('Decrease'). With both checked,
                ' Criteria reads "Adjustment Type  -- <item0> And <item1> :".
                rp("pAdjType") = "('Increase','Decrease')"
                Criteria = "Adjustment Type  -- " & clBoxAdjustType.Items(0) & " And " & clBoxAdjustType.Items(1) & " :"
            ElseIf clBoxAdjustType.GetItemChecked(0) = True Then
                rp("pAdjType") = "('Increase')"
                Criteria = "Adjustment Type  -- " & clBoxAdjustType.Items(0) & " :"
            Else
                rp("pAdjType") = "('Decrease')"
                Criteria = "Adjustment Type  -- " & clBoxAdjustType.Items(1) & " :"
            End If
            'AdjustmentMethod
            If clBoxAdjustMethod.GetItemChecked(0) = True And clBoxAdjustMethod.GetItemChecked(1) = True Then
                ' Follows the same three-way pattern: both items give (3,1), item 0 alone gives
                ' (3), and anything else gives (1). Criteria keeps growing, with a trailing " :"
                ' after each section.
                rp("pAdjMethod") = "(3,1)"
                Criteria = Criteria & " Adjustment Method  -- " & clBoxAdjustMethod.Items(0) & " And " & clBoxAdjustMethod.Items(1) & " :"
            ElseIf clBoxAdjustMethod.GetItemChecked(0) = True Then
                rp("pAdjMethod") = "(3)"
                Criteria = Criteria & " Adjustment Method  -- " & clBoxAdjustMethod.Items(0) & " :"
            Else
                rp("pAdjMethod") = "(1)"
                Criteria = Criteria & " Adjustment Method  -- " & clBoxAdjustMethod.Items(1) & " :"
            End If
            'Adjustment made by
            If clBoxAdjustMadeBy.GetItemChecked(0) = True And clBoxAdjustMadeBy.GetItemChecked(1) = True Then
                ' Both checked sends all eight ids, and item 0 alone sends the same list without
                ' 15577. Anything else sends only 15577, so the two single choices split the full
                ' list between them.
                rp("pAdjMadeBy") = "(15575, 15576, 15577, 15578, 15579, 15580, 15581, 15592)"
                Criteria = Criteria & " Adjustment Made By  -- " & clBoxAdjustMadeBy.Items(0) & " And " & clBoxAdjustMadeBy.Items(1) & " :"
            ElseIf clBoxAdjustMadeBy.GetItemChecked(0) = True Then
                rp("pAdjMadeBy") = "(15575, 15576, 15578, 15579, 15580, 15581, 15592)"
                Criteria = Criteria & " Adjustment Made By  -- " & clBoxAdjustMadeBy.Items(0) & " :"
            Else
                rp("pAdjMadeBy") = "(15577)"
                Criteria = Criteria & " Adjustment Made By  -- " & clBoxAdjustMadeBy.Items(1) & " :"
            End If
            ' Each property type becomes a separate 0/1 flag rather than a list. PrpType collects
            ' the checked item texts, each followed by a space; for example, items 0 and 2 give
            ' "<item0> <item2> ".
            If clBoxPropertyType.GetItemChecked(0) = True Then
                rp("pPersonalProp") = 1
                PrpType = clBoxPropertyType.Items(0) & " "
            Else : rp("pPersonalProp") = 0
            End If
            If clBoxPropertyType.GetItemChecked(1) = True Then
                rp("pRealProp") = 1
                PrpType = PrpType & clBoxPropertyType.Items(1) & " "
            Else : rp("pRealProp") = 0
            End If
            If clBoxPropertyType.GetItemChecked(2) = True Then
                rp("pSBProp") = 1
                PrpType = PrpType & clBoxPropertyType.Items(2) & " "
            Else : rp("pSBProp") = 0
            End If

            'PrpType using PrpType Variable
            Criteria = Criteria + " Property Type  -- " + PrpType
            ' Criteria and PayableTaxYear use the overload with an explicit Text type.
            ' PayableTaxYear is always a single space.
            rp("Criteria", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.Text) = Criteria
            rp("PayableTaxYear", Norrenia.MVPTax.MD.ReportLib.ReportParameters.Types.Text) = " "
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' These two flags tell the host, through the interface, that this component supplies named
    ''' parameters rather than SQL.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
#End Region


    ''' <summary>
    ''' Buttons for the made-by list; the ItemCheck handler disables them while Online is unchecked.
    ''' </summary>
    Private Sub ClearAllAdjustMadeBy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearAllAdjustMadeBy.Click
        ClearAll(Me.clBoxAdjustMadeBy)
    End Sub

    Private Sub SelectAllAdjustMadeBy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllAdjustMadeBy.Click
        SelectAll(Me.clBoxAdjustMadeBy)
    End Sub

    Private Sub clBoxAdjustMethod_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clBoxAdjustMethod.ItemCheck
        ' ItemCheck fires before the check state changes, so e.CurrentValue is the old state. This
        ' branch therefore runs when Online goes from checked to unchecked. Checking Online
        ' re-enables the made-by controls. Changes to other items leave them as they are.
        If Object.Equals(sender.items.Item(e.Index), "Online") And e.CurrentValue.ToString().Equals("Checked") Then
            ' Unchecks City in the made-by list before disabling it, so a disabled made-by list
            ' does not keep City checked.
            clBoxAdjustMadeBy.SetItemCheckState(clBoxAdjustMadeBy.Items.IndexOf("City"), CheckState.Unchecked)
            clBoxAdjustMadeBy.Enabled = False
            ClearAllAdjustMadeBy.Enabled = False
            SelectAllAdjustMadeBy.Enabled = False
        ElseIf Object.Equals(sender.items.Item(e.Index), "Online") And e.NewValue = CheckState.Checked Then
            clBoxAdjustMadeBy.Enabled = True
            ClearAllAdjustMadeBy.Enabled = True
            SelectAllAdjustMadeBy.Enabled = True
        End If

    End Sub

    Private Function taxYear() As String
        ' Gets the connection through the parent form's FactoryCallback, bound late via CObj. The
        ' control must therefore be hosted on a form that exposes that member, and a ParentForm of
        ' Nothing at this point would fail.
        Dim RF As Norrenia.MVPTax.MD.ReportLib.IReportFactory = CObj(Me.ParentForm).FactoryCallback
        Dim Cn As OracleClient.OracleConnection = RF.DataConnection
        ' The two CTEs pick the active calendar component of type 4 that covers the start date and
        ' the one that covers the end date. The CASE returns the calendar's tax year only when
        ' both ids match, otherwise NULL. For example, a start and end in different calendars
        ' yield a row with NULL, which becomes "ERR".
        Dim sql As String = " with startCalender as " & _
                                          " (  select t_calendarcomponent.mcalendarid as startCalId " & _
                                          "  from t_calendarcomponent  " & _
                                          " where t_calendarcomponent.mcalendarcomponenttypeid = 4 " & _
                                          " and  t_calendarcomponent.mbegdate <= :pStart  " & _
                                          " and t_calendarcomponent.menddate>=  :pStart " & _
                                          " and t_calendarcomponent.mendeffdate >= to_date('12/31/9998','mm/dd/yyyy') " & _
                                          " and t_calendarcomponent.meffstatus = 'A' ), " & _
                                          " endCalender as ( " & _
                                          " select  t_calendarcomponent.mcalendarid as endCalId " & _
                                          " from t_calendarcomponent " & _
                                          " where t_calendarcomponent.mcalendarcomponenttypeid = 4 " & _
                                          " and  t_calendarcomponent.mbegdate <= :pEnd " & _
                                          " and t_calendarcomponent.menddate>= " & _
                                          " :pEnd " & _
                                          " and t_calendarcomponent.mendeffdate >= to_date('12/31/9998','mm/dd/yyyy') " & _
                                          " and t_calendarcomponent.meffstatus = 'A' ) " & _
                                          " select (case when (endCalId=startCalId) then t_calendar.mtaxyear else NULL End) as taxYear from  t_calendar   " & _
                                          " JOIN endCalender ON t_calendar.mcalendarid = endCalender.endCalId " & _
                                          " JOIN startCalender ON t_calendar.mcalendarid   = startCalender.startCalId"
        Dim dt As New DataTable
        Dim dad As New OracleClient.OracleDataAdapter(sql, Cn)
        ' Only the date part is bound, so the time of day on the date controls does not affect
        ' which component matches.
        dad.SelectCommand.Parameters.Add("pStart", OracleClient.OracleType.DateTime).Value = mcStart.Value.Date
        dad.SelectCommand.Parameters.Add("pEnd", OracleClient.OracleType.DateTime).Value = mcEnd.Value.Date
        dad.Fill(dt)
        ' Zero rows (a date falls in no component) and several rows are both reported as "ERR", as
        ' is a NULL year below. The Parameters getter compares against that literal.
        If dt.Rows.Count <= 0 Or dt.Rows.Count > 1 Then
            Return "ERR"
        End If
        If IsDBNull(dt.Rows(0)("taxYear")) Then
            Return "ERR"
        End If
        ' The column value is converted implicitly to String on return.
        Return dt.Rows(0)("taxYear")
    End Function

    ''' <summary>
    ''' The remaining handlers wire each list's select-all and clear-all buttons to the shared
    ''' helpers.
    ''' </summary>
    Private Sub ClearAllAdjustMethod_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllAdjustMethod.Click
        ClearAll(Me.clBoxAdjustMethod)
    End Sub

    Private Sub ClearAllPropType_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllPropType.Click
        ClearAll(Me.clBoxPropertyType)
    End Sub

    Private Sub ClearAllAdjustType_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllAdjustType.Click
        ClearAll(Me.clBoxAdjustType)
    End Sub

    Private Sub SelectAllAdjustMethod_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllAdjustMethod.Click
        SelectAll(Me.clBoxAdjustMethod)
    End Sub

    Private Sub SelectAllAdjustType_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllAdjustType.Click
        SelectAll(Me.clBoxAdjustType)
    End Sub

    Private Sub SelectAllProptype_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllProptype.Click
        SelectAll(Me.clBoxPropertyType)
    End Sub
End Class
