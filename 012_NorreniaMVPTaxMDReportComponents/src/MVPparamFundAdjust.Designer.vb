<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamFundAdjust
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents EffectiveRadio As System.Windows.Forms.RadioButton
    Friend WithEvents PaymentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents AdjustmentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BegDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbFundAccount As System.Windows.Forms.ComboBox
    Friend WithEvents lblFundAccount As System.Windows.Forms.Label
    Friend WithEvents lblAdjustmentType As System.Windows.Forms.Label
    Friend WithEvents lstAdjustmentType As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BegDate = New System.Windows.Forms.DateTimePicker
        Me.EndDate = New System.Windows.Forms.DateTimePicker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.AdjustmentRadio = New System.Windows.Forms.RadioButton
        Me.PaymentRadio = New System.Windows.Forms.RadioButton
        Me.EffectiveRadio = New System.Windows.Forms.RadioButton
        Me.lblFundAccount = New System.Windows.Forms.Label
        Me.lblAdjustmentType = New System.Windows.Forms.Label
        Me.cmbFundAccount = New System.Windows.Forms.ComboBox
        Me.lstAdjustmentType = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BegDate
        '
        Me.BegDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.BegDate.Location = New System.Drawing.Point(120, 92)
        Me.BegDate.Name = "BegDate"
        Me.BegDate.Size = New System.Drawing.Size(148, 20)
        Me.BegDate.TabIndex = 3
        '
        'EndDate
        '
        Me.EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDate.Location = New System.Drawing.Point(120, 120)
        Me.EndDate.Name = "EndDate"
        Me.EndDate.Size = New System.Drawing.Size(148, 20)
        Me.EndDate.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.AdjustmentRadio)
        Me.GroupBox1.Controls.Add(Me.PaymentRadio)
        Me.GroupBox1.Controls.Add(Me.EffectiveRadio)
        Me.GroupBox1.Controls.Add(Me.BegDate)
        Me.GroupBox1.Controls.Add(Me.EndDate)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 160)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Ending:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(28, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Beginning:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AdjustmentRadio
        '
        Me.AdjustmentRadio.Location = New System.Drawing.Point(24, 60)
        Me.AdjustmentRadio.Name = "AdjustmentRadio"
        Me.AdjustmentRadio.Size = New System.Drawing.Size(220, 24)
        Me.AdjustmentRadio.TabIndex = 2
        Me.AdjustmentRadio.Text = "Adjustment Date"
        '
        'PaymentRadio
        '
        Me.PaymentRadio.Location = New System.Drawing.Point(24, 40)
        Me.PaymentRadio.Name = "PaymentRadio"
        Me.PaymentRadio.Size = New System.Drawing.Size(220, 24)
        Me.PaymentRadio.TabIndex = 1
        Me.PaymentRadio.Text = "Payment Date"
        '
        'EffectiveRadio
        '
        Me.EffectiveRadio.Checked = True
        Me.EffectiveRadio.Location = New System.Drawing.Point(24, 20)
        Me.EffectiveRadio.Name = "EffectiveRadio"
        Me.EffectiveRadio.Size = New System.Drawing.Size(220, 24)
        Me.EffectiveRadio.TabIndex = 0
        Me.EffectiveRadio.TabStop = True
        Me.EffectiveRadio.Text = "Effective Date"
        '
        'lblFundAccount
        '
        Me.lblFundAccount.Location = New System.Drawing.Point(12, 188)
        Me.lblFundAccount.Name = "lblFundAccount"
        Me.lblFundAccount.Size = New System.Drawing.Size(128, 21)
        Me.lblFundAccount.TabIndex = 3
        Me.lblFundAccount.Text = "Fund Account:"
        Me.lblFundAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdjustmentType
        '
        Me.lblAdjustmentType.Location = New System.Drawing.Point(12, 216)
        Me.lblAdjustmentType.Name = "lblAdjustmentType"
        Me.lblAdjustmentType.Size = New System.Drawing.Size(128, 21)
        Me.lblAdjustmentType.TabIndex = 4
        Me.lblAdjustmentType.Text = "Adjustment Type:"
        Me.lblAdjustmentType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbFundAccount
        '
        Me.cmbFundAccount.Location = New System.Drawing.Point(148, 188)
        Me.cmbFundAccount.Name = "cmbFundAccount"
        Me.cmbFundAccount.Size = New System.Drawing.Size(148, 21)
        Me.cmbFundAccount.TabIndex = 6
        '
        'lstAdjustmentType
        '
        Me.lstAdjustmentType.Location = New System.Drawing.Point(148, 216)
        Me.lstAdjustmentType.Name = "lstAdjustmentType"
        Me.lstAdjustmentType.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAdjustmentType.Size = New System.Drawing.Size(144, 69)
        Me.lstAdjustmentType.TabIndex = 7
        '
        'MVPparamFundAdjust
        '
        Me.Controls.Add(Me.lstAdjustmentType)
        Me.Controls.Add(Me.cmbFundAccount)
        Me.Controls.Add(Me.lblAdjustmentType)
        Me.Controls.Add(Me.lblFundAccount)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPparamFundAdjust"
        Me.Size = New System.Drawing.Size(364, 300)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
