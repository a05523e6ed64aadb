Partial Class MVPParamAdjustmentDetail
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optEffectiveDate As System.Windows.Forms.RadioButton
    Friend WithEvents optPaymentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optAdjustmentDate As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPropertyType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpBegDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lstAdjustmentTypes As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPropertyNumber As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpBegDate = New System.Windows.Forms.DateTimePicker()
        Me.optAdjustmentDate = New System.Windows.Forms.RadioButton()
        Me.optPaymentDate = New System.Windows.Forms.RadioButton()
        Me.optEffectiveDate = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPropertyType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstAdjustmentTypes = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPropertyNumber = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.dtpBegDate)
        Me.GroupBox1.Controls.Add(Me.optAdjustmentDate)
        Me.GroupBox1.Controls.Add(Me.optPaymentDate)
        Me.GroupBox1.Controls.Add(Me.optEffectiveDate)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 96)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date Selection Criteria"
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
        Me.optAdjustmentDate.TabIndex = 2
        Me.optAdjustmentDate.Text = "&Adjustment Date"
        '
        'optPaymentDate
        '
        Me.optPaymentDate.Location = New System.Drawing.Point(8, 40)
        Me.optPaymentDate.Name = "optPaymentDate"
        Me.optPaymentDate.Size = New System.Drawing.Size(120, 24)
        Me.optPaymentDate.TabIndex = 1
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "P&roperty Type"
        '
        'cboPropertyType
        '
        Me.cboPropertyType.Location = New System.Drawing.Point(8, 136)
        Me.cboPropertyType.Name = "cboPropertyType"
        Me.cboPropertyType.Size = New System.Drawing.Size(144, 21)
        Me.cboPropertyType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(160, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Property &Number"
        '
        'lstAdjustmentTypes
        '
        Me.lstAdjustmentTypes.Location = New System.Drawing.Point(8, 192)
        Me.lstAdjustmentTypes.Name = "lstAdjustmentTypes"
        Me.lstAdjustmentTypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAdjustmentTypes.Size = New System.Drawing.Size(296, 82)
        Me.lstAdjustmentTypes.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "&Adjustment Types"
        '
        'txtPropertyNumber
        '
        Me.txtPropertyNumber.Location = New System.Drawing.Point(160, 136)
        Me.txtPropertyNumber.Name = "txtPropertyNumber"
        Me.txtPropertyNumber.Size = New System.Drawing.Size(144, 20)
        Me.txtPropertyNumber.TabIndex = 2
        Me.txtPropertyNumber.Text = ""
        '
        'MVPParamAdjustmentDetail
        '
        Me.Controls.Add(Me.txtPropertyNumber)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstAdjustmentTypes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboPropertyType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPParamAdjustmentDetail"
        Me.Size = New System.Drawing.Size(312, 288)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
