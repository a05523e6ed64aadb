Partial Class MVPparamDeductionListReport
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    Friend WithEvents cboDeductions As System.Windows.Forms.ComboBox
    Friend WithEvents txtWard As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optPropertyNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optDeductionType As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboDeductions = New System.Windows.Forms.ComboBox()
        Me.txtWard = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optPropertyNumber = New System.Windows.Forms.RadioButton()
        Me.optDeductionType = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboDeductions
        '
        Me.cboDeductions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeductions.Location = New System.Drawing.Point(136, 8)
        Me.cboDeductions.Name = "cboDeductions"
        Me.cboDeductions.Size = New System.Drawing.Size(160, 21)
        Me.cboDeductions.TabIndex = 0
        '
        'txtWard
        '
        Me.txtWard.Location = New System.Drawing.Point(136, 32)
        Me.txtWard.MaxLength = 2
        Me.txtWard.Name = "txtWard"
        Me.txtWard.Size = New System.Drawing.Size(32, 20)
        Me.txtWard.TabIndex = 1
        Me.txtWard.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Deduction Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "&Ward"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optPropertyNumber)
        Me.GroupBox1.Controls.Add(Me.optDeductionType)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 40)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort Order"
        '
        'optPropertyNumber
        '
        Me.optPropertyNumber.Location = New System.Drawing.Point(144, 16)
        Me.optPropertyNumber.Name = "optPropertyNumber"
        Me.optPropertyNumber.Size = New System.Drawing.Size(128, 16)
        Me.optPropertyNumber.TabIndex = 1
        Me.optPropertyNumber.Text = "&Property Number"
        '
        'optDeductionType
        '
        Me.optDeductionType.Checked = True
        Me.optDeductionType.Location = New System.Drawing.Point(8, 16)
        Me.optDeductionType.Name = "optDeductionType"
        Me.optDeductionType.Size = New System.Drawing.Size(136, 16)
        Me.optDeductionType.TabIndex = 0
        Me.optDeductionType.TabStop = True
        Me.optDeductionType.Text = "Deduction &Type"
        '
        'MVPparamDeductionListReport
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtWard)
        Me.Controls.Add(Me.cboDeductions)
        Me.Name = "MVPparamDeductionListReport"
        Me.Size = New System.Drawing.Size(312, 104)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
