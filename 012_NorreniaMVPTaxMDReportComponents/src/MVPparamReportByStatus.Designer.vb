<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamReportByStatus
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbPropertyID As System.Windows.Forms.RadioButton
    Friend WithEvents cboStatusCode As System.Windows.Forms.ComboBox
    Friend WithEvents cbSDATCode As System.Windows.Forms.CheckBox
    Friend WithEvents cbBadCheckFlag As System.Windows.Forms.CheckBox
    Friend WithEvents cbLiquorLicense As System.Windows.Forms.CheckBox
    Friend WithEvents cbSuitFiled As System.Windows.Forms.CheckBox
    Friend WithEvents cbPastJudgement As System.Windows.Forms.CheckBox
    Friend WithEvents cbBankruptcyPast As System.Windows.Forms.CheckBox
    Friend WithEvents cbBankruptcyNow As System.Windows.Forms.CheckBox
    Friend WithEvents rbTitleHolder As System.Windows.Forms.RadioButton


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboStatusCode = New System.Windows.Forms.ComboBox
        Me.cbSDATCode = New System.Windows.Forms.CheckBox
        Me.cbBadCheckFlag = New System.Windows.Forms.CheckBox
        Me.cbLiquorLicense = New System.Windows.Forms.CheckBox
        Me.cbSuitFiled = New System.Windows.Forms.CheckBox
        Me.cbPastJudgement = New System.Windows.Forms.CheckBox
        Me.cbBankruptcyPast = New System.Windows.Forms.CheckBox
        Me.cbBankruptcyNow = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbTitleHolder = New System.Windows.Forms.RadioButton
        Me.rbPropertyID = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboStatusCode)
        Me.GroupBox1.Controls.Add(Me.cbSDATCode)
        Me.GroupBox1.Controls.Add(Me.cbBadCheckFlag)
        Me.GroupBox1.Controls.Add(Me.cbLiquorLicense)
        Me.GroupBox1.Controls.Add(Me.cbSuitFiled)
        Me.GroupBox1.Controls.Add(Me.cbPastJudgement)
        Me.GroupBox1.Controls.Add(Me.cbBankruptcyPast)
        Me.GroupBox1.Controls.Add(Me.cbBankruptcyNow)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(296, 256)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Selection Criteria "
        '
        'cboStatusCode
        '
        Me.cboStatusCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusCode.Location = New System.Drawing.Point(40, 216)
        Me.cboStatusCode.Name = "cboStatusCode"
        Me.cboStatusCode.Size = New System.Drawing.Size(224, 21)
        Me.cboStatusCode.TabIndex = 8
        '
        'cbSDATCode
        '
        Me.cbSDATCode.Checked = True
        Me.cbSDATCode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSDATCode.Location = New System.Drawing.Point(24, 184)
        Me.cbSDATCode.Name = "cbSDATCode"
        Me.cbSDATCode.Size = New System.Drawing.Size(248, 24)
        Me.cbSDATCode.TabIndex = 7
        Me.cbSDATCode.Text = "Properties with SDAT Entity Status Code"
        '
        'cbBadCheckFlag
        '
        Me.cbBadCheckFlag.Location = New System.Drawing.Point(24, 160)
        Me.cbBadCheckFlag.Name = "cbBadCheckFlag"
        Me.cbBadCheckFlag.Size = New System.Drawing.Size(256, 24)
        Me.cbBadCheckFlag.TabIndex = 5
        Me.cbBadCheckFlag.Text = "Properties with a bad check flag."
        '
        'cbLiquorLicense
        '
        Me.cbLiquorLicense.Location = New System.Drawing.Point(24, 132)
        Me.cbLiquorLicense.Name = "cbLiquorLicense"
        Me.cbLiquorLicense.Size = New System.Drawing.Size(248, 24)
        Me.cbLiquorLicense.TabIndex = 4
        Me.cbLiquorLicense.Text = "Properties that have a Liquor License"
        '
        'cbSuitFiled
        '
        Me.cbSuitFiled.Location = New System.Drawing.Point(24, 107)
        Me.cbSuitFiled.Name = "cbSuitFiled"
        Me.cbSuitFiled.Size = New System.Drawing.Size(256, 24)
        Me.cbSuitFiled.TabIndex = 3
        Me.cbSuitFiled.Text = "Properties that have had a suit filed."
        '
        'cbPastJudgement
        '
        Me.cbPastJudgement.Location = New System.Drawing.Point(24, 82)
        Me.cbPastJudgement.Name = "cbPastJudgement"
        Me.cbPastJudgement.Size = New System.Drawing.Size(256, 24)
        Me.cbPastJudgement.TabIndex = 2
        Me.cbPastJudgement.Text = "Properties with a Judgement Date"
        '
        'cbBankruptcyPast
        '
        Me.cbBankruptcyPast.Location = New System.Drawing.Point(24, 57)
        Me.cbBankruptcyPast.Name = "cbBankruptcyPast"
        Me.cbBankruptcyPast.Size = New System.Drawing.Size(248, 24)
        Me.cbBankruptcyPast.TabIndex = 1
        Me.cbBankruptcyPast.Text = "Properties that have been in Bankruptcy"
        '
        'cbBankruptcyNow
        '
        Me.cbBankruptcyNow.Location = New System.Drawing.Point(24, 32)
        Me.cbBankruptcyNow.Name = "cbBankruptcyNow"
        Me.cbBankruptcyNow.Size = New System.Drawing.Size(248, 24)
        Me.cbBankruptcyNow.TabIndex = 0
        Me.cbBankruptcyNow.Text = "Properties Currently in Bankruptcy"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbTitleHolder)
        Me.GroupBox2.Controls.Add(Me.rbPropertyID)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 288)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(296, 72)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Order"
        '
        'rbTitleHolder
        '
        Me.rbTitleHolder.Location = New System.Drawing.Point(160, 24)
        Me.rbTitleHolder.Name = "rbTitleHolder"
        Me.rbTitleHolder.Size = New System.Drawing.Size(120, 24)
        Me.rbTitleHolder.TabIndex = 1
        Me.rbTitleHolder.Text = "Title Holder Name"
        '
        'rbPropertyID
        '
        Me.rbPropertyID.Checked = True
        Me.rbPropertyID.Location = New System.Drawing.Point(24, 24)
        Me.rbPropertyID.Name = "rbPropertyID"
        Me.rbPropertyID.TabIndex = 0
        Me.rbPropertyID.TabStop = True
        Me.rbPropertyID.Text = "PropertyID"
        '
        'MVPparamReportByStatus
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPparamReportByStatus"
        Me.Size = New System.Drawing.Size(344, 376)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
