Partial Class MVPTaxpayerListing
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTotalTax As System.Windows.Forms.RadioButton
    Friend WithEvents rbCityTax As System.Windows.Forms.RadioButton
    Friend WithEvents rbAssessment As System.Windows.Forms.RadioButton
    Friend WithEvents cbReal As System.Windows.Forms.CheckBox
    Friend WithEvents cbPersonal As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMaxLines As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbIgnoreSmallValues As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbLower As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpper As System.Windows.Forms.RadioButton
    Friend WithEvents txtPercent As System.Windows.Forms.TextBox
    Friend WithEvents txtRangeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtRangeTo As System.Windows.Forms.TextBox
    Friend WithEvents cbUtility As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbUtility = New System.Windows.Forms.CheckBox
        Me.cbPersonal = New System.Windows.Forms.CheckBox
        Me.cbReal = New System.Windows.Forms.CheckBox
        Me.rbAssessment = New System.Windows.Forms.RadioButton
        Me.rbCityTax = New System.Windows.Forms.RadioButton
        Me.rbTotalTax = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbLower = New System.Windows.Forms.RadioButton
        Me.rbUpper = New System.Windows.Forms.RadioButton
        Me.txtPercent = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRangeTo = New System.Windows.Forms.TextBox
        Me.txtRangeFrom = New System.Windows.Forms.TextBox
        Me.cbIgnoreSmallValues = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMaxLines = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbUtility)
        Me.GroupBox1.Controls.Add(Me.cbPersonal)
        Me.GroupBox1.Controls.Add(Me.cbReal)
        Me.GroupBox1.Controls.Add(Me.rbAssessment)
        Me.GroupBox1.Controls.Add(Me.rbCityTax)
        Me.GroupBox1.Controls.Add(Me.rbTotalTax)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 88)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Select Report Basis "
        '
        'cbUtility
        '
        Me.cbUtility.Checked = True
        Me.cbUtility.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUtility.Location = New System.Drawing.Point(280, 56)
        Me.cbUtility.Name = "cbUtility"
        Me.cbUtility.TabIndex = 8
        Me.cbUtility.Text = "Utility Property"
        '
        'cbPersonal
        '
        Me.cbPersonal.Checked = True
        Me.cbPersonal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPersonal.Location = New System.Drawing.Point(144, 56)
        Me.cbPersonal.Name = "cbPersonal"
        Me.cbPersonal.Size = New System.Drawing.Size(128, 24)
        Me.cbPersonal.TabIndex = 7
        Me.cbPersonal.Text = "Personal Property"
        '
        'cbReal
        '
        Me.cbReal.Checked = True
        Me.cbReal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbReal.Location = New System.Drawing.Point(32, 56)
        Me.cbReal.Name = "cbReal"
        Me.cbReal.TabIndex = 6
        Me.cbReal.Text = "Real Property"
        '
        'rbAssessment
        '
        Me.rbAssessment.Location = New System.Drawing.Point(264, 24)
        Me.rbAssessment.Name = "rbAssessment"
        Me.rbAssessment.Size = New System.Drawing.Size(120, 24)
        Me.rbAssessment.TabIndex = 5
        Me.rbAssessment.Text = "Assessed Value"
        '
        'rbCityTax
        '
        Me.rbCityTax.Location = New System.Drawing.Point(144, 24)
        Me.rbCityTax.Name = "rbCityTax"
        Me.rbCityTax.TabIndex = 4
        Me.rbCityTax.Text = "City Tax Billed"
        '
        'rbTotalTax
        '
        Me.rbTotalTax.Checked = True
        Me.rbTotalTax.Location = New System.Drawing.Point(32, 24)
        Me.rbTotalTax.Name = "rbTotalTax"
        Me.rbTotalTax.TabIndex = 3
        Me.rbTotalTax.TabStop = True
        Me.rbTotalTax.Text = "Total Tax Billed"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.cbIgnoreSmallValues)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtMaxLines)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 112)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 200)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Select List View"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.rbLower)
        Me.GroupBox4.Controls.Add(Me.rbUpper)
        Me.GroupBox4.Controls.Add(Me.txtPercent)
        Me.GroupBox4.Location = New System.Drawing.Point(24, 24)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(160, 104)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Percent Of Listing"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Percent "
        '
        'rbLower
        '
        Me.rbLower.Location = New System.Drawing.Point(88, 16)
        Me.rbLower.Name = "rbLower"
        Me.rbLower.Size = New System.Drawing.Size(64, 24)
        Me.rbLower.TabIndex = 6
        Me.rbLower.Text = "Bottom"
        '
        'rbUpper
        '
        Me.rbUpper.Checked = True
        Me.rbUpper.Location = New System.Drawing.Point(24, 16)
        Me.rbUpper.Name = "rbUpper"
        Me.rbUpper.Size = New System.Drawing.Size(56, 24)
        Me.rbUpper.TabIndex = 5
        Me.rbUpper.TabStop = True
        Me.rbUpper.Text = "Top"
        '
        'txtPercent
        '
        Me.txtPercent.Location = New System.Drawing.Point(24, 64)
        Me.txtPercent.Name = "txtPercent"
        Me.txtPercent.TabIndex = 4
        Me.txtPercent.Text = "100"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtRangeTo)
        Me.GroupBox3.Controls.Add(Me.txtRangeFrom)
        Me.GroupBox3.Location = New System.Drawing.Point(224, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(152, 104)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Basis Range In Dollars "
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "To"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "From"
        '
        'txtRangeTo
        '
        Me.txtRangeTo.Location = New System.Drawing.Point(24, 72)
        Me.txtRangeTo.Name = "txtRangeTo"
        Me.txtRangeTo.Size = New System.Drawing.Size(96, 20)
        Me.txtRangeTo.TabIndex = 1
        Me.txtRangeTo.Text = ""
        '
        'txtRangeFrom
        '
        Me.txtRangeFrom.Location = New System.Drawing.Point(24, 32)
        Me.txtRangeFrom.Name = "txtRangeFrom"
        Me.txtRangeFrom.Size = New System.Drawing.Size(96, 20)
        Me.txtRangeFrom.TabIndex = 0
        Me.txtRangeFrom.Text = ""
        '
        'cbIgnoreSmallValues
        '
        Me.cbIgnoreSmallValues.Checked = True
        Me.cbIgnoreSmallValues.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbIgnoreSmallValues.Location = New System.Drawing.Point(176, 152)
        Me.cbIgnoreSmallValues.Name = "cbIgnoreSmallValues"
        Me.cbIgnoreSmallValues.Size = New System.Drawing.Size(216, 40)
        Me.cbIgnoreSmallValues.TabIndex = 6
        Me.cbIgnoreSmallValues.Text = "Include Properties With Improvement Values Less Than $500"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Maximum Of Each  Listed"
        '
        'txtMaxLines
        '
        Me.txtMaxLines.Location = New System.Drawing.Point(24, 160)
        Me.txtMaxLines.Name = "txtMaxLines"
        Me.txtMaxLines.Size = New System.Drawing.Size(136, 20)
        Me.txtMaxLines.TabIndex = 4
        Me.txtMaxLines.Text = ""
        '
        'MVPTaxpayerListing
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPTaxpayerListing"
        Me.Size = New System.Drawing.Size(432, 320)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
