Partial Class MVPComResBalance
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
    Friend WithEvents mcDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbCommercial As System.Windows.Forms.RadioButton
    Friend WithEvents rbResidential As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mcDate = New System.Windows.Forms.DateTimePicker
        Me.lblStart = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbCommercial = New System.Windows.Forms.RadioButton
        Me.rbResidential = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcDate
        '
        Me.mcDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcDate.Location = New System.Drawing.Point(106, 68)
        Me.mcDate.Name = "mcDate"
        Me.mcDate.Size = New System.Drawing.Size(120, 20)
        Me.mcDate.TabIndex = 14
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(106, 48)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(120, 16)
        Me.lblStart.TabIndex = 13
        Me.lblStart.Text = "Date:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbCommercial)
        Me.GroupBox1.Controls.Add(Me.rbResidential)
        Me.GroupBox1.Location = New System.Drawing.Point(106, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 68)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type"
        '
        'rbCommercial
        '
        Me.rbCommercial.Location = New System.Drawing.Point(8, 40)
        Me.rbCommercial.Name = "rbCommercial"
        Me.rbCommercial.Size = New System.Drawing.Size(108, 24)
        Me.rbCommercial.TabIndex = 1
        Me.rbCommercial.Text = "Commercial"
        '
        'rbResidential
        '
        Me.rbResidential.Checked = True
        Me.rbResidential.Location = New System.Drawing.Point(8, 16)
        Me.rbResidential.Name = "rbResidential"
        Me.rbResidential.Size = New System.Drawing.Size(108, 24)
        Me.rbResidential.TabIndex = 0
        Me.rbResidential.TabStop = True
        Me.rbResidential.Text = "Residential"
        '
        'MVPComResBalance
        '
        Me.Controls.Add(Me.mcDate)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPComResBalance"
        Me.Size = New System.Drawing.Size(332, 220)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
