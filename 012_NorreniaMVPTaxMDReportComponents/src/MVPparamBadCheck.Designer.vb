<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamBadCheck
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpDateRange As System.Windows.Forms.GroupBox
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBegDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPropertyNumber As System.Windows.Forms.Label
    Friend WithEvents lblPartyName As System.Windows.Forms.Label
    Friend WithEvents txtPropertyNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtPartyName As System.Windows.Forms.TextBox
    Friend WithEvents grpSortOrder As System.Windows.Forms.GroupBox
    Friend WithEvents optSortPropertyNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optSortParty As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPropertyType As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpDateRange = New System.Windows.Forms.GroupBox
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.dtpBegDate = New System.Windows.Forms.DateTimePicker
        Me.lblPartyName = New System.Windows.Forms.Label
        Me.lblPropertyNumber = New System.Windows.Forms.Label
        Me.txtPropertyNumber = New System.Windows.Forms.TextBox
        Me.txtPartyName = New System.Windows.Forms.TextBox
        Me.grpSortOrder = New System.Windows.Forms.GroupBox
        Me.optSortPropertyNumber = New System.Windows.Forms.RadioButton
        Me.optSortParty = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboPropertyType = New System.Windows.Forms.ComboBox
        Me.grpDateRange.SuspendLayout()
        Me.grpSortOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDateRange
        '
        Me.grpDateRange.Controls.Add(Me.dtpEndDate)
        Me.grpDateRange.Controls.Add(Me.dtpBegDate)
        Me.grpDateRange.Location = New System.Drawing.Point(8, 8)
        Me.grpDateRange.Name = "grpDateRange"
        Me.grpDateRange.Size = New System.Drawing.Size(304, 96)
        Me.grpDateRange.TabIndex = 3
        Me.grpDateRange.TabStop = False
        Me.grpDateRange.Text = "Date Range For Bad Check Processing "
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(24, 56)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(272, 20)
        Me.dtpEndDate.TabIndex = 1
        '
        'dtpBegDate
        '
        Me.dtpBegDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBegDate.Location = New System.Drawing.Point(24, 24)
        Me.dtpBegDate.Name = "dtpBegDate"
        Me.dtpBegDate.Size = New System.Drawing.Size(272, 20)
        Me.dtpBegDate.TabIndex = 0
        '
        'lblPartyName
        '
        Me.lblPartyName.Location = New System.Drawing.Point(8, 184)
        Me.lblPartyName.Name = "lblPartyName"
        Me.lblPartyName.Size = New System.Drawing.Size(136, 20)
        Me.lblPartyName.TabIndex = 5
        Me.lblPartyName.Text = "Party &Name"
        Me.lblPartyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPropertyNumber
        '
        Me.lblPropertyNumber.Location = New System.Drawing.Point(8, 152)
        Me.lblPropertyNumber.Name = "lblPropertyNumber"
        Me.lblPropertyNumber.Size = New System.Drawing.Size(136, 20)
        Me.lblPropertyNumber.TabIndex = 6
        Me.lblPropertyNumber.Text = "&Property Number"
        Me.lblPropertyNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPropertyNumber
        '
        Me.txtPropertyNumber.Location = New System.Drawing.Point(152, 152)
        Me.txtPropertyNumber.Name = "txtPropertyNumber"
        Me.txtPropertyNumber.Size = New System.Drawing.Size(152, 20)
        Me.txtPropertyNumber.TabIndex = 7
        Me.txtPropertyNumber.Text = ""
        '
        'txtPartyName
        '
        Me.txtPartyName.Location = New System.Drawing.Point(152, 184)
        Me.txtPartyName.Name = "txtPartyName"
        Me.txtPartyName.Size = New System.Drawing.Size(152, 20)
        Me.txtPartyName.TabIndex = 8
        Me.txtPartyName.Text = ""
        '
        'grpSortOrder
        '
        Me.grpSortOrder.Controls.Add(Me.optSortPropertyNumber)
        Me.grpSortOrder.Controls.Add(Me.optSortParty)
        Me.grpSortOrder.Location = New System.Drawing.Point(8, 216)
        Me.grpSortOrder.Name = "grpSortOrder"
        Me.grpSortOrder.Size = New System.Drawing.Size(304, 64)
        Me.grpSortOrder.TabIndex = 9
        Me.grpSortOrder.TabStop = False
        Me.grpSortOrder.Text = "&Sort Order"
        '
        'optSortPropertyNumber
        '
        Me.optSortPropertyNumber.Location = New System.Drawing.Point(8, 40)
        Me.optSortPropertyNumber.Name = "optSortPropertyNumber"
        Me.optSortPropertyNumber.Size = New System.Drawing.Size(288, 16)
        Me.optSortPropertyNumber.TabIndex = 1
        Me.optSortPropertyNumber.Text = "P&roperty Number"
        '
        'optSortParty
        '
        Me.optSortParty.Checked = True
        Me.optSortParty.Location = New System.Drawing.Point(8, 16)
        Me.optSortParty.Name = "optSortParty"
        Me.optSortParty.Size = New System.Drawing.Size(288, 16)
        Me.optSortParty.TabIndex = 0
        Me.optSortParty.TabStop = True
        Me.optSortParty.Text = "P&arty Name"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Property &Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboPropertyType
        '
        Me.cboPropertyType.Items.AddRange(New Object() {"", "Real Property", "Personal Property", "Utility Property"})
        Me.cboPropertyType.Location = New System.Drawing.Point(152, 120)
        Me.cboPropertyType.Name = "cboPropertyType"
        Me.cboPropertyType.Size = New System.Drawing.Size(152, 21)
        Me.cboPropertyType.TabIndex = 11
        '
        'MVPparamBadCheck
        '
        Me.Controls.Add(Me.cboPropertyType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpSortOrder)
        Me.Controls.Add(Me.txtPartyName)
        Me.Controls.Add(Me.txtPropertyNumber)
        Me.Controls.Add(Me.lblPropertyNumber)
        Me.Controls.Add(Me.lblPartyName)
        Me.Controls.Add(Me.grpDateRange)
        Me.Name = "MVPparamBadCheck"
        Me.Size = New System.Drawing.Size(320, 296)
        Me.grpDateRange.ResumeLayout(False)
        Me.grpSortOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
