<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamReconciliationReport
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents batchNumberTB As System.Windows.Forms.TextBox
    Friend WithEvents PaymentScGB As System.Windows.Forms.GroupBox
    Friend WithEvents LenderCkB As System.Windows.Forms.CheckBox
    Friend WithEvents TaxSaleCkB As System.Windows.Forms.CheckBox
    Friend WithEvents RemitOPCCkB As System.Windows.Forms.CheckBox
    Friend WithEvents ClearAllBtn As System.Windows.Forms.Button
    Friend WithEvents SelectAllBtn As System.Windows.Forms.Button
    Friend WithEvents SortOrderGB As System.Windows.Forms.GroupBox
    Friend WithEvents lbSortOrder As System.Windows.Forms.ListBox
    Friend WithEvents lblSortOrder As System.Windows.Forms.Label
    Friend WithEvents btnOrderUp As System.Windows.Forms.Button
    Friend WithEvents lblBatchNumber As System.Windows.Forms.Label
    Friend WithEvents btnOrderDown As System.Windows.Forms.Button
    Friend WithEvents btnImportDate As System.Windows.Forms.RadioButton
    Friend WithEvents btnPaidDate As System.Windows.Forms.RadioButton
    Friend WithEvents btnEffectDate As System.Windows.Forms.RadioButton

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
        Me.batchNumberTB = New System.Windows.Forms.TextBox
        Me.lblBatchNumber = New System.Windows.Forms.Label
        Me.PaymentScGB = New System.Windows.Forms.GroupBox
        Me.ClearAllBtn = New System.Windows.Forms.Button
        Me.SelectAllBtn = New System.Windows.Forms.Button
        Me.RemitOPCCkB = New System.Windows.Forms.CheckBox
        Me.TaxSaleCkB = New System.Windows.Forms.CheckBox
        Me.LenderCkB = New System.Windows.Forms.CheckBox
        Me.SortOrderGB = New System.Windows.Forms.GroupBox
        Me.btnImportDate = New System.Windows.Forms.RadioButton
        Me.btnPaidDate = New System.Windows.Forms.RadioButton
        Me.btnEffectDate = New System.Windows.Forms.RadioButton
        Me.lbSortOrder = New System.Windows.Forms.ListBox
        Me.lblSortOrder = New System.Windows.Forms.Label
        Me.btnOrderUp = New System.Windows.Forms.Button
        Me.btnOrderDown = New System.Windows.Forms.Button
        Me.PaymentScGB.SuspendLayout()
        Me.SortOrderGB.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(228, 44)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(72, 16)
        Me.lblStart.TabIndex = 23
        Me.lblStart.Text = "From Date"
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(328, 60)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(104, 20)
        Me.mcEnd.TabIndex = 26
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(208, 60)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(104, 20)
        Me.mcStart.TabIndex = 25
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(344, 44)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(56, 16)
        Me.lblEnd.TabIndex = 24
        Me.lblEnd.Text = "To Date"
        '
        'batchNumberTB
        '
        Me.batchNumberTB.Location = New System.Drawing.Point(124, 140)
        Me.batchNumberTB.Name = "batchNumberTB"
        Me.batchNumberTB.Size = New System.Drawing.Size(140, 20)
        Me.batchNumberTB.TabIndex = 29
        Me.batchNumberTB.Tag = ""
        Me.batchNumberTB.Text = ""
        Me.batchNumberTB.WordWrap = False
        '
        'lblBatchNumber
        '
        Me.lblBatchNumber.Location = New System.Drawing.Point(32, 144)
        Me.lblBatchNumber.Name = "lblBatchNumber"
        Me.lblBatchNumber.Size = New System.Drawing.Size(92, 16)
        Me.lblBatchNumber.TabIndex = 30
        Me.lblBatchNumber.Text = "Batch Number:"
        Me.lblBatchNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PaymentScGB
        '
        Me.PaymentScGB.Controls.Add(Me.ClearAllBtn)
        Me.PaymentScGB.Controls.Add(Me.SelectAllBtn)
        Me.PaymentScGB.Controls.Add(Me.RemitOPCCkB)
        Me.PaymentScGB.Controls.Add(Me.TaxSaleCkB)
        Me.PaymentScGB.Controls.Add(Me.LenderCkB)
        Me.PaymentScGB.Location = New System.Drawing.Point(40, 184)
        Me.PaymentScGB.Name = "PaymentScGB"
        Me.PaymentScGB.Size = New System.Drawing.Size(448, 96)
        Me.PaymentScGB.TabIndex = 31
        Me.PaymentScGB.TabStop = False
        Me.PaymentScGB.Text = "Payment Source"
        '
        'ClearAllBtn
        '
        Me.ClearAllBtn.Location = New System.Drawing.Point(288, 56)
        Me.ClearAllBtn.Name = "ClearAllBtn"
        Me.ClearAllBtn.TabIndex = 5
        Me.ClearAllBtn.Text = "Clear All"
        '
        'SelectAllBtn
        '
        Me.SelectAllBtn.Location = New System.Drawing.Point(288, 24)
        Me.SelectAllBtn.Name = "SelectAllBtn"
        Me.SelectAllBtn.Size = New System.Drawing.Size(75, 24)
        Me.SelectAllBtn.TabIndex = 4
        Me.SelectAllBtn.Text = "Select All"
        '
        'RemitOPCCkB
        '
        Me.RemitOPCCkB.Checked = True
        Me.RemitOPCCkB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RemitOPCCkB.Location = New System.Drawing.Point(16, 20)
        Me.RemitOPCCkB.Name = "RemitOPCCkB"
        Me.RemitOPCCkB.Size = New System.Drawing.Size(248, 24)
        Me.RemitOPCCkB.TabIndex = 2
        Me.RemitOPCCkB.Text = "Remittance\Official Payment Corp."
        '
        'TaxSaleCkB
        '
        Me.TaxSaleCkB.Location = New System.Drawing.Point(144, 56)
        Me.TaxSaleCkB.Name = "TaxSaleCkB"
        Me.TaxSaleCkB.Size = New System.Drawing.Size(120, 24)
        Me.TaxSaleCkB.TabIndex = 1
        Me.TaxSaleCkB.Text = "Tax Sale"
        '
        'LenderCkB
        '
        Me.LenderCkB.Location = New System.Drawing.Point(16, 56)
        Me.LenderCkB.Name = "LenderCkB"
        Me.LenderCkB.Size = New System.Drawing.Size(120, 24)
        Me.LenderCkB.TabIndex = 0
        Me.LenderCkB.Text = "Lender"
        '
        'SortOrderGB
        '
        Me.SortOrderGB.Controls.Add(Me.btnImportDate)
        Me.SortOrderGB.Controls.Add(Me.btnPaidDate)
        Me.SortOrderGB.Controls.Add(Me.btnEffectDate)
        Me.SortOrderGB.Controls.Add(Me.mcEnd)
        Me.SortOrderGB.Controls.Add(Me.mcStart)
        Me.SortOrderGB.Controls.Add(Me.lblStart)
        Me.SortOrderGB.Controls.Add(Me.lblEnd)
        Me.SortOrderGB.Location = New System.Drawing.Point(40, 24)
        Me.SortOrderGB.Name = "SortOrderGB"
        Me.SortOrderGB.Size = New System.Drawing.Size(448, 92)
        Me.SortOrderGB.TabIndex = 32
        Me.SortOrderGB.TabStop = False
        Me.SortOrderGB.Text = "Date Range Selection"
        '
        'btnImportDate
        '
        Me.btnImportDate.Checked = True
        Me.btnImportDate.Location = New System.Drawing.Point(16, 64)
        Me.btnImportDate.Name = "btnImportDate"
        Me.btnImportDate.Size = New System.Drawing.Size(164, 20)
        Me.btnImportDate.TabIndex = 2
        Me.btnImportDate.TabStop = True
        Me.btnImportDate.Text = "Import Date"
        '
        'btnPaidDate
        '
        Me.btnPaidDate.Location = New System.Drawing.Point(16, 44)
        Me.btnPaidDate.Name = "btnPaidDate"
        Me.btnPaidDate.Size = New System.Drawing.Size(164, 20)
        Me.btnPaidDate.TabIndex = 1
        Me.btnPaidDate.Text = "Paid Date"
        '
        'btnEffectDate
        '
        Me.btnEffectDate.Location = New System.Drawing.Point(16, 24)
        Me.btnEffectDate.Name = "btnEffectDate"
        Me.btnEffectDate.Size = New System.Drawing.Size(164, 20)
        Me.btnEffectDate.TabIndex = 0
        Me.btnEffectDate.Text = "Postmark/Effective Date"
        '
        'lbSortOrder
        '
        Me.lbSortOrder.Location = New System.Drawing.Point(116, 320)
        Me.lbSortOrder.Name = "lbSortOrder"
        Me.lbSortOrder.Size = New System.Drawing.Size(172, 69)
        Me.lbSortOrder.TabIndex = 33
        '
        'lblSortOrder
        '
        Me.lblSortOrder.Location = New System.Drawing.Point(148, 304)
        Me.lblSortOrder.Name = "lblSortOrder"
        Me.lblSortOrder.Size = New System.Drawing.Size(100, 16)
        Me.lblSortOrder.TabIndex = 34
        Me.lblSortOrder.Text = "Select Sort Order"
        '
        'btnOrderUp
        '
        Me.btnOrderUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderUp.Location = New System.Drawing.Point(288, 320)
        Me.btnOrderUp.Name = "btnOrderUp"
        Me.btnOrderUp.Size = New System.Drawing.Size(48, 32)
        Me.btnOrderUp.TabIndex = 35
        Me.btnOrderUp.Text = "Up"
        '
        'btnOrderDown
        '
        Me.btnOrderDown.Location = New System.Drawing.Point(288, 360)
        Me.btnOrderDown.Name = "btnOrderDown"
        Me.btnOrderDown.Size = New System.Drawing.Size(48, 32)
        Me.btnOrderDown.TabIndex = 36
        Me.btnOrderDown.Text = "Down"
        '
        'MVPparamReconciliationReport
        '
        Me.Controls.Add(Me.btnOrderDown)
        Me.Controls.Add(Me.btnOrderUp)
        Me.Controls.Add(Me.lblSortOrder)
        Me.Controls.Add(Me.lbSortOrder)
        Me.Controls.Add(Me.SortOrderGB)
        Me.Controls.Add(Me.batchNumberTB)
        Me.Controls.Add(Me.lblBatchNumber)
        Me.Controls.Add(Me.PaymentScGB)
        Me.Name = "MVPparamReconciliationReport"
        Me.Size = New System.Drawing.Size(616, 464)
        Me.PaymentScGB.ResumeLayout(False)
        Me.SortOrderGB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
