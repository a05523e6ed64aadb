<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamPayDist
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SpecialRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RealRadio As System.Windows.Forms.RadioButton
    Friend WithEvents PersonalRadio As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBegDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents optPaymentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optEffectiveDate As System.Windows.Forms.RadioButton
    Friend WithEvents optAllPayments As System.Windows.Forms.RadioButton
    Friend WithEvents optSubsetofPayments As System.Windows.Forms.RadioButton
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.SpecialRadio = New System.Windows.Forms.RadioButton
        Me.RealRadio = New System.Windows.Forms.RadioButton
        Me.PersonalRadio = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.optSubsetofPayments = New System.Windows.Forms.RadioButton
        Me.optAllPayments = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.dtpBegDate = New System.Windows.Forms.DateTimePicker
        Me.optPaymentDate = New System.Windows.Forms.RadioButton
        Me.optEffectiveDate = New System.Windows.Forms.RadioButton
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SpecialRadio)
        Me.GroupBox2.Controls.Add(Me.RealRadio)
        Me.GroupBox2.Controls.Add(Me.PersonalRadio)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(364, 100)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Property Type"
        '
        'SpecialRadio
        '
        Me.SpecialRadio.Location = New System.Drawing.Point(8, 68)
        Me.SpecialRadio.Name = "SpecialRadio"
        Me.SpecialRadio.Size = New System.Drawing.Size(152, 24)
        Me.SpecialRadio.TabIndex = 2
        Me.SpecialRadio.Text = "Special Benefits"
        '
        'RealRadio
        '
        Me.RealRadio.Location = New System.Drawing.Point(8, 44)
        Me.RealRadio.Name = "RealRadio"
        Me.RealRadio.Size = New System.Drawing.Size(152, 24)
        Me.RealRadio.TabIndex = 1
        Me.RealRadio.Text = "Real Property"
        '
        'PersonalRadio
        '
        Me.PersonalRadio.Checked = True
        Me.PersonalRadio.Location = New System.Drawing.Point(8, 20)
        Me.PersonalRadio.Name = "PersonalRadio"
        Me.PersonalRadio.Size = New System.Drawing.Size(152, 24)
        Me.PersonalRadio.TabIndex = 0
        Me.PersonalRadio.TabStop = True
        Me.PersonalRadio.Text = "Personal Property"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optSubsetofPayments)
        Me.GroupBox3.Controls.Add(Me.optAllPayments)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(360, 148)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Payment Selection"
        '
        'optSubsetofPayments
        '
        Me.optSubsetofPayments.Location = New System.Drawing.Point(8, 48)
        Me.optSubsetofPayments.Name = "optSubsetofPayments"
        Me.optSubsetofPayments.Size = New System.Drawing.Size(340, 24)
        Me.optSubsetofPayments.TabIndex = 1
        Me.optSubsetofPayments.Text = "P&ayments where the accounts became totally paid between:"
        '
        'optAllPayments
        '
        Me.optAllPayments.Checked = True
        Me.optAllPayments.Location = New System.Drawing.Point(8, 24)
        Me.optAllPayments.Name = "optAllPayments"
        Me.optAllPayments.Size = New System.Drawing.Size(340, 24)
        Me.optAllPayments.TabIndex = 0
        Me.optAllPayments.TabStop = True
        Me.optAllPayments.Text = "&All Payments"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.dtpBegDate)
        Me.GroupBox1.Controls.Add(Me.optPaymentDate)
        Me.GroupBox1.Controls.Add(Me.optEffectiveDate)
        Me.GroupBox1.Location = New System.Drawing.Point(44, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 72)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date Selection Criteria"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(144, 40)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(152, 20)
        Me.dtpEndDate.TabIndex = 3
        '
        'dtpBegDate
        '
        Me.dtpBegDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBegDate.Location = New System.Drawing.Point(144, 16)
        Me.dtpBegDate.Name = "dtpBegDate"
        Me.dtpBegDate.Size = New System.Drawing.Size(152, 20)
        Me.dtpBegDate.TabIndex = 2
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
        'MVPparamPayDist
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "MVPparamPayDist"
        Me.Size = New System.Drawing.Size(376, 260)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
