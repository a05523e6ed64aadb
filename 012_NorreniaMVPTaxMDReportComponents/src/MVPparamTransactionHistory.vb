' A parameter panel for a transaction history report. On load it reads the active system types of
' category 170 from Oracle into a checked list and checks every entry. Each read of Parameters
' turns the checked types, the date-type radio button, the date range, the two status boxes and
' the overpayment box into named report parameters, plus one readable criteria sentence. GetInSet
' and GetTransTypeCriteria walk the same checked items, so both reflect whatever is checked when
' Parameters is read. Leaving either date picker pulls an inverted range back into order.
Imports System.Data.OracleClient

Public Class MVPparamTransactionHistory
	Inherits System.Windows.Forms.UserControl
	Implements IMvpParameterComponent

	''' <summary>
	''' Created on the first read of Parameters if the setter has not supplied one; every read then
	''' overwrites the same keys on this one object.
	''' </summary>
	Private rp As MVPTax.MD.ReportLib.ReportParameters
	Public Function GetBase() As UserControl Implements IMvpParameterComponent.GetBase
		Return Me
	End Function

	Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
		Return False
	End Function

	Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
		Get
			If rp Is Nothing Then
				rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters
			End If

			Dim vOrder, vCriteria As String

			vCriteria = "Transcation Type: " & GetTransTypeCriteria()
			' Holds a SQL-style list such as "(to_number(5),-1)" built from the checked items.
			rp("pTransType") = GetInSet()

			If ChangeDateRbtn.Checked Then
				vCriteria &= " Date Type: Change Date, "
				vOrder = "Change"
				rp("pDateType") = 1
			Else
				vCriteria &= " Date Type: Effective Date, "
				vOrder = "Effective"
				rp("pDateType") = 0
			End If


			vCriteria &= " Beginning Date: " & mcStart.Value.ToShortDateString & ", "
			vCriteria &= " Ending Date: " & mcEnd.Value.ToShortDateString & ", "

			rp("pStartDate") = mcStart.Value.ToShortDateString()
			rp("pEndDate") = mcEnd.Value.ToShortDateString()

			' The codes behave like flags, with completed worth 2 and pending worth 1, so both
			' checked gives 3 and neither gives 0.
			If CompletedCkBox.Checked And PendingCkBox.Checked Then
				vCriteria &= " Transfer Status: Include Completed and Pending ,"
				rp("pTransStatus") = 3
			ElseIf CompletedCkBox.Checked Then
				vCriteria &= " Transfer Status: Exlude Pending, "
				rp("pTransStatus") = 2
			ElseIf PendingCkBox.Checked Then
				vCriteria &= " Transfer Status: Exlude Completed, "
				rp("pTransStatus") = 1
			Else
				vCriteria &= " Transfer Status: Exlude Completed and Pending, "
				rp("pTransStatus") = 0
			End If

			If OverPaymentCkBox.Checked Then
				vCriteria &= " Include Overpayment Amount: Yes "
				rp("pOverPayment") = 1

			Else
				vCriteria &= " Include Overpayment Amount: No "
				rp("pOverPayment") = 0
			End If


			' Takes "Change" or "Effective" from the radio-button branch above.
			rp("DateSort", MVPTax.MD.ReportLib.ReportParameters.Types.Expression) = vOrder
			rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.Expression) = vCriteria

			rp("PayableTaxYear", MVPTax.MD.ReportLib.ReportParameters.Types.Expression) = " "

			Return rp
		End Get
		Set(ByVal value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
			rp = value
		End Set
	End Property

	Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
		Return True
	End Function

	Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
		Return False
	End Function

	Public Sub New()
		MyBase.New()
		InitializeComponent()

	End Sub


	Private Sub mcEnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcEnd.Leave


		' On leaving the end picker, an end date before the start date is reset to the start date,
		' so a range is never inverted.
		If mcEnd.Value < mcStart.Value Then
			MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'To' date will be set to 'From' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")
			mcEnd.Value = mcStart.Value
		End If


	End Sub


	Private Sub mcStart_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcStart.Leave


		' The mirror check for the start picker moves the start date forward to the end date.
		If mcEnd.Value < mcStart.Value Then
			MsgBox("The End date is less than the Start date. Please select a date range where 'From' date is less than 'To' date.  The 'From' date will be set to 'To' date when you click the OK button.", MsgBoxStyle.Critical, "DATE RANGE ERROR")
			mcStart.Value = mcEnd.Value
		End If


	End Sub

	Public Sub getCheckBoxData()
		' Late-bound call on the parent form, so this only works once the control sits on a form
		' that exposes FactoryCallback returning an IReportFactory.
		Dim rf As Norrenia.MVPTax.MD.ReportLib.IReportFactory = CType(CType(Me.ParentForm, Object).FactoryCallback, Norrenia.MVPTax.MD.ReportLib.IReportFactory)
		Dim vCon As OracleConnection = rf.DataConnection()
		Dim sql As String


		' In Oracle an empty string is NULL, so NVL(...,'') still yields DBNull for missing
		' values, which the loop below handles.
		sql = " select t_systype.mdescr,NVL(trim(t_systype.mSysTypeValue1),'') " &
		  "from t_systype  where(t_systype.msystypecategoryid = 170) " &
		  " and t_systype.meffstatus='A' " &
		  " and t_systype.mendtaxyear = 999999999 " &
		  "order by t_systype.mdescr"

		Dim vDT As New DataTable()
		Dim vOda As New OracleDataAdapter(sql, vCon)

		vOda.Fill(vDT)

		MvpsqlListbox1.CheckedListBox1.BeginUpdate()
		Dim vRow As DataRow

		Dim vDGD As MVPDataItem
		For Each vRow In vDT.Rows
			vDGD = New MVPDataItem
			vDGD.Name = CStr(vRow.Item(0))

			If vRow.Item(1) Is System.DBNull.Value Then
				vDGD.Value = ""
			Else
				' Wraps the raw value, e.g. 5 becomes "to_number(5)", so GetInSet can drop it
				' straight into an IN list.
				vDGD.Value = "to_number(" & vRow.Item(1) & ")"
			End If
			MvpsqlListbox1.CheckedListBox1.Items.Add(vDGD)
		Next


		MvpsqlListbox1.CheckedListBox1.EndUpdate()

	End Sub
	Public Function GetInSet() As String
		Dim vItem As MVPDataItem
		Dim isFirst As Boolean
		Dim returnTextBox1 As String
		returnTextBox1 = "("
		isFirst = True
		For Each vItem In MvpsqlListbox1.CheckedListBox1.CheckedItems
			If Not (isFirst) Then
				returnTextBox1 &= ","
			End If
			isFirst = False
			' Items with no value are written as -1 so the list stays well-formed.
			If vItem.getValue.Length > 0 Then
				returnTextBox1 &= vItem.getValue
			Else
				returnTextBox1 &= "-1"
			End If

		Next
		returnTextBox1 &= ")"
		' With nothing checked the loop leaves "()", which is replaced by "(NULL)".
		If (isFirst) Then returnTextBox1 = "(NULL)"
		Return returnTextBox1

	End Function
	Public Function GetTransTypeCriteria() As String
		Dim vItem As MVPDataItem
		Dim isFirst As Boolean
		Dim ReturnText As String


		isFirst = True
		ReturnText = ""
		For Each vItem In MvpsqlListbox1.CheckedListBox1.CheckedItems
			If Not (isFirst) Then
				ReturnText &= ","
			End If
			isFirst = False
			ReturnText = ReturnText & " " & vItem.ToString() & " "
		Next
		ReturnText &= ", "

		Return ReturnText
	End Function
	''' <summary>
	''' Pairs a display name with a SQL fragment; the checked list shows ToString, which returns
	''' Name.
	''' </summary>
	Class MVPDataItem
		Public Name As String
		Public Value As String

		Public Overrides Function ToString() As String
			Return Name
		End Function

		Public Function getValue() As String
			Return Value
		End Function

	End Class

	Private Sub MVPparamTransactionHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Loads the list and then checks everything, so by default the report covers every
		' transaction type.
		getCheckBoxData()
		SelectAll(MvpsqlListbox1.CheckedListBox1)
	End Sub

	''' <summary>
	''' The parameter is untyped, so Items and SetItemChecked are resolved at run time on whatever
	''' control is passed in.
	''' </summary>
	Private Sub SelectAll(ByVal ControlType)

		With ControlType
			Dim counter As Integer
			For counter = 0 To .Items.Count - 1
				.SetItemChecked(counter, True)
			Next
		End With

	End Sub

	Private Sub ClearAll(ByVal ControlType)
		With ControlType
			Dim counter As Integer
			For counter = 0 To .Items.Count - 1
				.SetItemChecked(counter, False)
			Next
		End With

	End Sub

	Private Sub SelectAllAdjustType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllAdjustType.Click
		SelectAll(MvpsqlListbox1.CheckedListBox1)
	End Sub

	Private Sub ClearAllAdjustType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllAdjustType.Click
		ClearAll(MvpsqlListbox1.CheckedListBox1)

	End Sub
End Class
