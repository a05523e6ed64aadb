Partial Class MVPparamTaxCredit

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
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTop As System.Windows.Forms.RadioButton
    Friend WithEvents rbBottom As System.Windows.Forms.RadioButton
    Friend WithEvents nudPercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbCodes As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbCodes = New System.Windows.Forms.ListBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudPercent = New System.Windows.Forms.NumericUpDown
        Me.rbBottom = New System.Windows.Forms.RadioButton
        Me.rbTop = New System.Windows.Forms.RadioButton
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbCodes)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 392)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select a Credit"
        '
        'lbCodes
        '
        Me.lbCodes.Location = New System.Drawing.Point(16, 24)
        Me.lbCodes.Name = "lbCodes"
        Me.lbCodes.Size = New System.Drawing.Size(328, 355)
        Me.lbCodes.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.nudPercent)
        Me.GroupBox3.Controls.Add(Me.rbBottom)
        Me.GroupBox3.Controls.Add(Me.rbTop)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 416)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(448, 88)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select Top or Bottom and Percent"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(200, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "%"
        '
        'nudPercent
        '
        Me.nudPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudPercent.Location = New System.Drawing.Point(136, 32)
        Me.nudPercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPercent.Name = "nudPercent"
        Me.nudPercent.Size = New System.Drawing.Size(56, 22)
        Me.nudPercent.TabIndex = 2
        Me.nudPercent.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'rbBottom
        '
        Me.rbBottom.Location = New System.Drawing.Point(24, 48)
        Me.rbBottom.Name = "rbBottom"
        Me.rbBottom.TabIndex = 1
        Me.rbBottom.Text = "Bottom"
        '
        'rbTop
        '
        Me.rbTop.Checked = True
        Me.rbTop.Location = New System.Drawing.Point(24, 24)
        Me.rbTop.Name = "rbTop"
        Me.rbTop.TabIndex = 0
        Me.rbTop.TabStop = True
        Me.rbTop.Text = "Top"
        '
        'MVPparamTaxCredit
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "MVPparamTaxCredit"
        Me.Size = New System.Drawing.Size(488, 520)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.nudPercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
