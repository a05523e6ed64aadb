<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamTransactionHistory
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents lblStart As System.Windows.Forms.Label
	Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
	Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
	Friend WithEvents lblEnd As System.Windows.Forms.Label
	Friend WithEvents MvpsqlListbox1 As Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox
	Friend WithEvents DateGB As System.Windows.Forms.GroupBox
	Friend WithEvents EffDateRbtn As System.Windows.Forms.RadioButton
	Friend WithEvents ChangeDateRbtn As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents PendingCkBox As System.Windows.Forms.CheckBox
	Friend WithEvents CompletedCkBox As System.Windows.Forms.CheckBox
	Friend WithEvents OverPaymentCkBox As System.Windows.Forms.CheckBox
	Friend WithEvents ClearAllAdjustType As System.Windows.Forms.Button
	Friend WithEvents SelectAllAdjustType As System.Windows.Forms.Button
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lblStart = New System.Windows.Forms.Label
		Me.mcEnd = New System.Windows.Forms.DateTimePicker
		Me.mcStart = New System.Windows.Forms.DateTimePicker
		Me.lblEnd = New System.Windows.Forms.Label
		Me.MvpsqlListbox1 = New Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox
		Me.DateGB = New System.Windows.Forms.GroupBox
		Me.EffDateRbtn = New System.Windows.Forms.RadioButton
		Me.ChangeDateRbtn = New System.Windows.Forms.RadioButton
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.CompletedCkBox = New System.Windows.Forms.CheckBox
		Me.PendingCkBox = New System.Windows.Forms.CheckBox
		Me.OverPaymentCkBox = New System.Windows.Forms.CheckBox
		Me.ClearAllAdjustType = New System.Windows.Forms.Button
		Me.SelectAllAdjustType = New System.Windows.Forms.Button
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.DateGB.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblStart
		'
		Me.lblStart.Location = New System.Drawing.Point(16, 12)
		Me.lblStart.Name = "lblStart"
		Me.lblStart.Size = New System.Drawing.Size(188, 16)
		Me.lblStart.TabIndex = 23
		Me.lblStart.Text = "From:"
		'
		'mcEnd
		'
		Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.mcEnd.Location = New System.Drawing.Point(216, 36)
		Me.mcEnd.Name = "mcEnd"
		Me.mcEnd.Size = New System.Drawing.Size(196, 20)
		Me.mcEnd.TabIndex = 26
		'
		'mcStart
		'
		Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.mcStart.Location = New System.Drawing.Point(16, 36)
		Me.mcStart.Name = "mcStart"
		Me.mcStart.Size = New System.Drawing.Size(192, 20)
		Me.mcStart.TabIndex = 25
		'
		'lblEnd
		'
		Me.lblEnd.Location = New System.Drawing.Point(216, 12)
		Me.lblEnd.Name = "lblEnd"
		Me.lblEnd.Size = New System.Drawing.Size(188, 16)
		Me.lblEnd.TabIndex = 24
		Me.lblEnd.Text = "To:"
		'
		'MvpsqlListbox1
		'
		Me.MvpsqlListbox1.Location = New System.Drawing.Point(16, 24)
		Me.MvpsqlListbox1.Name = "MvpsqlListbox1"
		Me.MvpsqlListbox1.Size = New System.Drawing.Size(232, 208)
		Me.MvpsqlListbox1.TabIndex = 30
		'
		'DateGB
		'
		Me.DateGB.Controls.Add(Me.EffDateRbtn)
		Me.DateGB.Controls.Add(Me.ChangeDateRbtn)
		Me.DateGB.Location = New System.Drawing.Point(16, 64)
		Me.DateGB.Name = "DateGB"
		Me.DateGB.Size = New System.Drawing.Size(336, 64)
		Me.DateGB.TabIndex = 33
		Me.DateGB.TabStop = False
		Me.DateGB.Text = "Date Type"
		'
		'EffDateRbtn
		'
		Me.EffDateRbtn.Location = New System.Drawing.Point(208, 24)
		Me.EffDateRbtn.Name = "EffDateRbtn"
		Me.EffDateRbtn.Size = New System.Drawing.Size(112, 32)
		Me.EffDateRbtn.TabIndex = 1
		Me.EffDateRbtn.Text = "Effective Date"
		'
		'ChangeDateRbtn
		'
		Me.ChangeDateRbtn.Checked = True
		Me.ChangeDateRbtn.Location = New System.Drawing.Point(16, 24)
		Me.ChangeDateRbtn.Name = "ChangeDateRbtn"
		Me.ChangeDateRbtn.Size = New System.Drawing.Size(112, 32)
		Me.ChangeDateRbtn.TabIndex = 0
		Me.ChangeDateRbtn.TabStop = True
		Me.ChangeDateRbtn.Text = "Change Date"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.CompletedCkBox)
		Me.GroupBox1.Controls.Add(Me.PendingCkBox)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 384)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(336, 64)
		Me.GroupBox1.TabIndex = 34
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Transfer Status"
		'
		'CompletedCkBox
		'
		Me.CompletedCkBox.Checked = True
		Me.CompletedCkBox.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CompletedCkBox.Location = New System.Drawing.Point(160, 24)
		Me.CompletedCkBox.Name = "CompletedCkBox"
		Me.CompletedCkBox.TabIndex = 1
		Me.CompletedCkBox.Text = "Completed"
		'
		'PendingCkBox
		'
		Me.PendingCkBox.Checked = True
		Me.PendingCkBox.CheckState = System.Windows.Forms.CheckState.Checked
		Me.PendingCkBox.Location = New System.Drawing.Point(16, 24)
		Me.PendingCkBox.Name = "PendingCkBox"
		Me.PendingCkBox.TabIndex = 0
		Me.PendingCkBox.Text = "Pending"
		'
		'OverPaymentCkBox
		'
		Me.OverPaymentCkBox.Checked = True
		Me.OverPaymentCkBox.CheckState = System.Windows.Forms.CheckState.Checked
		Me.OverPaymentCkBox.Location = New System.Drawing.Point(16, 472)
		Me.OverPaymentCkBox.Name = "OverPaymentCkBox"
		Me.OverPaymentCkBox.Size = New System.Drawing.Size(336, 24)
		Me.OverPaymentCkBox.TabIndex = 35
		Me.OverPaymentCkBox.Text = "Include Overpayment Amount"
		'
		'ClearAllAdjustType
		'
		Me.ClearAllAdjustType.Location = New System.Drawing.Point(264, 128)
		Me.ClearAllAdjustType.Name = "ClearAllAdjustType"
		Me.ClearAllAdjustType.TabIndex = 37
		Me.ClearAllAdjustType.Text = "Clear All"
		'
		'SelectAllAdjustType
		'
		Me.SelectAllAdjustType.Location = New System.Drawing.Point(264, 96)
		Me.SelectAllAdjustType.Name = "SelectAllAdjustType"
		Me.SelectAllAdjustType.Size = New System.Drawing.Size(75, 24)
		Me.SelectAllAdjustType.TabIndex = 36
		Me.SelectAllAdjustType.Text = "Select All"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.SelectAllAdjustType)
		Me.GroupBox2.Controls.Add(Me.ClearAllAdjustType)
		Me.GroupBox2.Controls.Add(Me.MvpsqlListbox1)
		Me.GroupBox2.Location = New System.Drawing.Point(16, 136)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(360, 240)
		Me.GroupBox2.TabIndex = 38
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Transaction Type"
		'
		'MVPparamTransactionHistory
		'
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.OverPaymentCkBox)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.DateGB)
		Me.Controls.Add(Me.lblStart)
		Me.Controls.Add(Me.mcEnd)
		Me.Controls.Add(Me.mcStart)
		Me.Controls.Add(Me.lblEnd)
		Me.Name = "MVPparamTransactionHistory"
		Me.Size = New System.Drawing.Size(440, 544)
		Me.DateGB.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
