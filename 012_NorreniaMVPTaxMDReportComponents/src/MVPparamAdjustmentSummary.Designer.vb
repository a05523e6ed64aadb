<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamAdjustmentSummary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboPropertyType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBegDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents optAdjustmentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optPaymentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optEffectiveDate As System.Windows.Forms.RadioButton
    Friend WithEvents optDateRange As System.Windows.Forms.RadioButton
    Friend WithEvents optTaxYear As System.Windows.Forms.RadioButton
    Friend WithEvents grpSortOrder As System.Windows.Forms.GroupBox
    Friend WithEvents optSortTaxYear As System.Windows.Forms.RadioButton
    Friend WithEvents optSortPropertyNumber As System.Windows.Forms.RadioButton
    Friend WithEvents grpDateRange As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboPropertyType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpDateRange = New System.Windows.Forms.GroupBox
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.dtpBegDate = New System.Windows.Forms.DateTimePicker
        Me.optAdjustmentDate = New System.Windows.Forms.RadioButton
        Me.optPaymentDate = New System.Windows.Forms.RadioButton
        Me.optEffectiveDate = New System.Windows.Forms.RadioButton
        Me.optDateRange = New System.Windows.Forms.RadioButton
        Me.optTaxYear = New System.Windows.Forms.RadioButton
        Me.grpSortOrder = New System.Windows.Forms.GroupBox
        Me.optSortPropertyNumber = New System.Windows.Forms.RadioButton
        Me.optSortTaxYear = New System.Windows.Forms.RadioButton
        Me.grpDateRange.SuspendLayout()
        Me.grpSortOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPropertyType
        '
        Me.cboPropertyType.Location = New System.Drawing.Point(8, 152)
        Me.cboPropertyType.Name = "cboPropertyType"
        Me.cboPropertyType.Size = New System.Drawing.Size(304, 21)
        Me.cboPropertyType.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "P&roperty Type"
        '
        'grpDateRange
        '
        Me.grpDateRange.Controls.Add(Me.dtpEndDate)
        Me.grpDateRange.Controls.Add(Me.dtpBegDate)
        Me.grpDateRange.Controls.Add(Me.optAdjustmentDate)
        Me.grpDateRange.Controls.Add(Me.optPaymentDate)
        Me.grpDateRange.Controls.Add(Me.optEffectiveDate)
        Me.grpDateRange.Location = New System.Drawing.Point(8, 32)
        Me.grpDateRange.Name = "grpDateRange"
        Me.grpDateRange.Size = New System.Drawing.Size(304, 96)
        Me.grpDateRange.TabIndex = 2
        Me.grpDateRange.TabStop = False
        Me.grpDateRange.Text = "Date Selection Criteria"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(144, 56)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(152, 20)
        Me.dtpEndDate.TabIndex = 1
        '
        'dtpBegDate
        '
        Me.dtpBegDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBegDate.Location = New System.Drawing.Point(144, 24)
        Me.dtpBegDate.Name = "dtpBegDate"
        Me.dtpBegDate.Size = New System.Drawing.Size(152, 20)
        Me.dtpBegDate.TabIndex = 0
        '
        'optAdjustmentDate
        '
        Me.optAdjustmentDate.Location = New System.Drawing.Point(8, 64)
        Me.optAdjustmentDate.Name = "optAdjustmentDate"
        Me.optAdjustmentDate.Size = New System.Drawing.Size(120, 24)
        Me.optAdjustmentDate.TabIndex = 0
        Me.optAdjustmentDate.Text = "&Adjustment Date"
        '
        'optPaymentDate
        '
        Me.optPaymentDate.Location = New System.Drawing.Point(8, 40)
        Me.optPaymentDate.Name = "optPaymentDate"
        Me.optPaymentDate.Size = New System.Drawing.Size(120, 24)
        Me.optPaymentDate.TabIndex = 0
        Me.optPaymentDate.Text = "&Payment Date"
        '
        'optEffectiveDate
        '
        Me.optEffectiveDate.Checked = True
        Me.optEffectiveDate.Location = New System.Drawing.Point(8, 16)
        Me.optEffectiveDate.Name = "optEffectiveDate"
        Me.optEffectiveDate.Size = New System.Drawing.Size(120, 24)
        Me.optEffectiveDate.TabIndex = 0
        Me.optEffectiveDate.TabStop = True
        Me.optEffectiveDate.Text = "&Effective Date"
        '
        'optDateRange
        '
        Me.optDateRange.Checked = True
        Me.optDateRange.Location = New System.Drawing.Point(8, 8)
        Me.optDateRange.Name = "optDateRange"
        Me.optDateRange.Size = New System.Drawing.Size(128, 24)
        Me.optDateRange.TabIndex = 0
        Me.optDateRange.TabStop = True
        Me.optDateRange.Text = "&Date Range"
        '
        'optTaxYear
        '
        Me.optTaxYear.Location = New System.Drawing.Point(152, 8)
        Me.optTaxYear.Name = "optTaxYear"
        Me.optTaxYear.Size = New System.Drawing.Size(144, 24)
        Me.optTaxYear.TabIndex = 1
        Me.optTaxYear.Text = "&Tax Year"
        '
        'grpSortOrder
        '
        Me.grpSortOrder.Controls.Add(Me.optSortPropertyNumber)
        Me.grpSortOrder.Controls.Add(Me.optSortTaxYear)
        Me.grpSortOrder.Location = New System.Drawing.Point(8, 184)
        Me.grpSortOrder.Name = "grpSortOrder"
        Me.grpSortOrder.Size = New System.Drawing.Size(304, 64)
        Me.grpSortOrder.TabIndex = 4
        Me.grpSortOrder.TabStop = False
        Me.grpSortOrder.Text = "&Sort Order"
        '
        'optSortPropertyNumber
        '
        Me.optSortPropertyNumber.Location = New System.Drawing.Point(8, 40)
        Me.optSortPropertyNumber.Name = "optSortPropertyNumber"
        Me.optSortPropertyNumber.Size = New System.Drawing.Size(288, 16)
        Me.optSortPropertyNumber.TabIndex = 1
        Me.optSortPropertyNumber.Text = "P&roperty Number, Tax Year"
        '
        'optSortTaxYear
        '
        Me.optSortTaxYear.Checked = True
        Me.optSortTaxYear.Location = New System.Drawing.Point(8, 16)
        Me.optSortTaxYear.Name = "optSortTaxYear"
        Me.optSortTaxYear.Size = New System.Drawing.Size(288, 16)
        Me.optSortTaxYear.TabIndex = 0
        Me.optSortTaxYear.TabStop = True
        Me.optSortTaxYear.Text = "Ta&x Year, Property Number"
        '
        'MVPparamAdjustmentSummary
        '
        Me.Controls.Add(Me.grpSortOrder)
        Me.Controls.Add(Me.optTaxYear)
        Me.Controls.Add(Me.optDateRange)
        Me.Controls.Add(Me.cboPropertyType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpDateRange)
        Me.Name = "MVPparamAdjustmentSummary"
        Me.Size = New System.Drawing.Size(320, 256)
        Me.grpDateRange.ResumeLayout(False)
        Me.grpSortOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
