Option Explicit On

Partial Class MVPparamDistReport
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboPropertyType As System.Windows.Forms.ComboBox
    Friend WithEvents cboTransactionType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboFundAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPropertyNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboPaymentToYear As System.Windows.Forms.ComboBox
    Friend WithEvents pnlWardRdos As System.Windows.Forms.Panel
    Friend WithEvents rbWardItemized As System.Windows.Forms.RadioButton
    Friend WithEvents rbWardSummarized As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optPaymentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optEffectiveDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbTaxYearItemized As System.Windows.Forms.RadioButton
    Friend WithEvents rbTaxYearSummarized As System.Windows.Forms.RadioButton
    Friend WithEvents cboWard As System.Windows.Forms.ComboBox
    Friend WithEvents chkDetailByFundName As System.Windows.Forms.CheckBox
    Friend WithEvents chkDetailByProperty As System.Windows.Forms.CheckBox
    Friend WithEvents chkDetailByDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkDetailByTaxYear As System.Windows.Forms.CheckBox
    Friend WithEvents chkDetailByWard As System.Windows.Forms.CheckBox
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboWard = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optPaymentDate = New System.Windows.Forms.RadioButton
        Me.optEffectiveDate = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbTaxYearItemized = New System.Windows.Forms.RadioButton
        Me.rbTaxYearSummarized = New System.Windows.Forms.RadioButton
        Me.pnlWardRdos = New System.Windows.Forms.Panel
        Me.rbWardItemized = New System.Windows.Forms.RadioButton
        Me.rbWardSummarized = New System.Windows.Forms.RadioButton
        Me.cboPaymentToYear = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.txtPropertyNumber = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboFundAccount = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboTransactionType = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboPropertyType = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkDetailByFundName = New System.Windows.Forms.CheckBox
        Me.chkDetailByProperty = New System.Windows.Forms.CheckBox
        Me.chkDetailByDate = New System.Windows.Forms.CheckBox
        Me.chkDetailByTaxYear = New System.Windows.Forms.CheckBox
        Me.chkDetailByWard = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlWardRdos.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboWard
        '
        Me.cboWard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWard.Enabled = False
        Me.cboWard.Location = New System.Drawing.Point(148, 176)
        Me.cboWard.Name = "cboWard"
        Me.cboWard.Size = New System.Drawing.Size(208, 21)
        Me.cboWard.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.pnlWardRdos)
        Me.GroupBox1.Controls.Add(Me.cboPaymentToYear)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtpStartDate)
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.txtPropertyNumber)
        Me.GroupBox1.Controls.Add(Me.cboWard)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboFundAccount)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboTransactionType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cboPropertyType)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(684, 304)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Include: "
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optPaymentDate)
        Me.Panel2.Controls.Add(Me.optEffectiveDate)
        Me.Panel2.Location = New System.Drawing.Point(120, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(128, 64)
        Me.Panel2.TabIndex = 18
        '
        'optPaymentDate
        '
        Me.optPaymentDate.Location = New System.Drawing.Point(8, 8)
        Me.optPaymentDate.Name = "optPaymentDate"
        Me.optPaymentDate.Size = New System.Drawing.Size(120, 24)
        Me.optPaymentDate.TabIndex = 99
        Me.optPaymentDate.Text = "&Payment Date"
        '
        'optEffectiveDate
        '
        Me.optEffectiveDate.Checked = True
        Me.optEffectiveDate.Location = New System.Drawing.Point(8, 36)
        Me.optEffectiveDate.Name = "optEffectiveDate"
        Me.optEffectiveDate.Size = New System.Drawing.Size(120, 24)
        Me.optEffectiveDate.TabIndex = 99
        Me.optEffectiveDate.Text = "&Effective Date"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbTaxYearItemized)
        Me.Panel1.Controls.Add(Me.rbTaxYearSummarized)
        Me.Panel1.Location = New System.Drawing.Point(368, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(188, 28)
        Me.Panel1.TabIndex = 25
        '
        'rbTaxYearItemized
        '
        Me.rbTaxYearItemized.Location = New System.Drawing.Point(104, 4)
        Me.rbTaxYearItemized.Name = "rbTaxYearItemized"
        Me.rbTaxYearItemized.Size = New System.Drawing.Size(76, 24)
        Me.rbTaxYearItemized.TabIndex = 99
        Me.rbTaxYearItemized.Text = "Itemized"
        '
        'rbTaxYearSummarized
        '
        Me.rbTaxYearSummarized.Location = New System.Drawing.Point(4, 4)
        Me.rbTaxYearSummarized.Name = "rbTaxYearSummarized"
        Me.rbTaxYearSummarized.Size = New System.Drawing.Size(92, 24)
        Me.rbTaxYearSummarized.TabIndex = 99
        Me.rbTaxYearSummarized.Text = "Summarized"
        '
        'pnlWardRdos
        '
        Me.pnlWardRdos.Controls.Add(Me.rbWardItemized)
        Me.pnlWardRdos.Controls.Add(Me.rbWardSummarized)
        Me.pnlWardRdos.Location = New System.Drawing.Point(368, 172)
        Me.pnlWardRdos.Name = "pnlWardRdos"
        Me.pnlWardRdos.Size = New System.Drawing.Size(188, 28)
        Me.pnlWardRdos.TabIndex = 24
        '
        'rbWardItemized
        '
        Me.rbWardItemized.Location = New System.Drawing.Point(104, 4)
        Me.rbWardItemized.Name = "rbWardItemized"
        Me.rbWardItemized.Size = New System.Drawing.Size(76, 24)
        Me.rbWardItemized.TabIndex = 99
        Me.rbWardItemized.Text = "Itemized"
        '
        'rbWardSummarized
        '
        Me.rbWardSummarized.Location = New System.Drawing.Point(4, 4)
        Me.rbWardSummarized.Name = "rbWardSummarized"
        Me.rbWardSummarized.Size = New System.Drawing.Size(92, 24)
        Me.rbWardSummarized.TabIndex = 99
        Me.rbWardSummarized.Text = "Summarized"
        '
        'cboPaymentToYear
        '
        Me.cboPaymentToYear.Location = New System.Drawing.Point(148, 140)
        Me.cboPaymentToYear.Name = "cboPaymentToYear"
        Me.cboPaymentToYear.Size = New System.Drawing.Size(208, 21)
        Me.cboPaymentToYear.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 144)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 23)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Payment To Tax Year"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(20, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Distribution By"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(464, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "&To:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(256, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "&From:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(304, 48)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(136, 20)
        Me.dtpStartDate.TabIndex = 1
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(500, 48)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(136, 20)
        Me.dtpEndDate.TabIndex = 2
        '
        'txtPropertyNumber
        '
        Me.txtPropertyNumber.Location = New System.Drawing.Point(584, 104)
        Me.txtPropertyNumber.Name = "txtPropertyNumber"
        Me.txtPropertyNumber.Size = New System.Drawing.Size(84, 20)
        Me.txtPropertyNumber.TabIndex = 4
        Me.txtPropertyNumber.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 180)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(86, 23)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "&Ward"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(372, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(208, 23)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Property Number (leave Blank for All)"
        '
        'cboFundAccount
        '
        Me.cboFundAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFundAccount.Items.AddRange(New Object() {"Full", "Category", "Fund Number", "Program", "Account", "SubAccount", "Object-SubObject"})
        Me.cboFundAccount.Location = New System.Drawing.Point(148, 248)
        Me.cboFundAccount.Name = "cboFundAccount"
        Me.cboFundAccount.Size = New System.Drawing.Size(208, 21)
        Me.cboFundAccount.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(20, 252)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 23)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Fund Detail Level"
        '
        'cboTransactionType
        '
        Me.cboTransactionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransactionType.Items.AddRange(New Object() {"All Transactions", "Payments Only", "Adjustments Only"})
        Me.cboTransactionType.Location = New System.Drawing.Point(148, 212)
        Me.cboTransactionType.Name = "cboTransactionType"
        Me.cboTransactionType.Size = New System.Drawing.Size(208, 21)
        Me.cboTransactionType.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 23)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "&Transaction Type"
        '
        'cboPropertyType
        '
        Me.cboPropertyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPropertyType.Items.AddRange(New Object() {"All", "Real Property", "Personal Property", "Utility Property"})
        Me.cboPropertyType.Location = New System.Drawing.Point(148, 104)
        Me.cboPropertyType.Name = "cboPropertyType"
        Me.cboPropertyType.Size = New System.Drawing.Size(208, 21)
        Me.cboPropertyType.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "&Property Type"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDetailByFundName)
        Me.GroupBox2.Controls.Add(Me.chkDetailByProperty)
        Me.GroupBox2.Controls.Add(Me.chkDetailByDate)
        Me.GroupBox2.Controls.Add(Me.chkDetailByTaxYear)
        Me.GroupBox2.Controls.Add(Me.chkDetailByWard)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 312)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(352, 160)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Subtotal By:"
        '
        'chkDetailByFundName
        '
        Me.chkDetailByFundName.Location = New System.Drawing.Point(60, 104)
        Me.chkDetailByFundName.Name = "chkDetailByFundName"
        Me.chkDetailByFundName.Size = New System.Drawing.Size(188, 24)
        Me.chkDetailByFundName.TabIndex = 12
        Me.chkDetailByFundName.Text = "Fund Detail Level"
        '
        'chkDetailByProperty
        '
        Me.chkDetailByProperty.Location = New System.Drawing.Point(80, 132)
        Me.chkDetailByProperty.Name = "chkDetailByProperty"
        Me.chkDetailByProperty.Size = New System.Drawing.Size(188, 24)
        Me.chkDetailByProperty.TabIndex = 13
        Me.chkDetailByProperty.Text = "Property Number"
        '
        'chkDetailByDate
        '
        Me.chkDetailByDate.Location = New System.Drawing.Point(48, 76)
        Me.chkDetailByDate.Name = "chkDetailByDate"
        Me.chkDetailByDate.Size = New System.Drawing.Size(188, 24)
        Me.chkDetailByDate.TabIndex = 11
        Me.chkDetailByDate.Text = "Date (day, week, range)"
        '
        'chkDetailByTaxYear
        '
        Me.chkDetailByTaxYear.Location = New System.Drawing.Point(40, 48)
        Me.chkDetailByTaxYear.Name = "chkDetailByTaxYear"
        Me.chkDetailByTaxYear.Size = New System.Drawing.Size(188, 24)
        Me.chkDetailByTaxYear.TabIndex = 10
        Me.chkDetailByTaxYear.Text = "Tax Year"
        '
        'chkDetailByWard
        '
        Me.chkDetailByWard.Location = New System.Drawing.Point(28, 20)
        Me.chkDetailByWard.Name = "chkDetailByWard"
        Me.chkDetailByWard.Size = New System.Drawing.Size(188, 24)
        Me.chkDetailByWard.TabIndex = 9
        Me.chkDetailByWard.Text = "Ward"
        '
        'MVPparamDistReport
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPparamDistReport"
        Me.Size = New System.Drawing.Size(704, 512)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlWardRdos.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
