<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPPARPFileMaintChangeSh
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker
        Me.mcStart = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbEffective = New System.Windows.Forms.RadioButton
        Me.rbChange = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(48, 99)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 17
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(48, 47)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(196, 20)
        Me.mcStart.TabIndex = 16
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(48, 83)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(196, 16)
        Me.lblEnd.TabIndex = 15
        Me.lblEnd.Text = "To:"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(48, 31)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(196, 16)
        Me.lblStart.TabIndex = 14
        Me.lblStart.Text = "From:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbEffective)
        Me.GroupBox1.Controls.Add(Me.rbChange)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(48, 136)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(196, 68)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Change Date Type"
        Me.GroupBox1.Visible = False
        '
        'rbEffective
        '
        Me.rbEffective.Enabled = False
        Me.rbEffective.Location = New System.Drawing.Point(8, 40)
        Me.rbEffective.Name = "rbEffective"
        Me.rbEffective.Size = New System.Drawing.Size(168, 24)
        Me.rbEffective.TabIndex = 1
        Me.rbEffective.Text = "By Effective Date"
        Me.rbEffective.Visible = False
        '
        'rbChange
        '
        Me.rbChange.Checked = True
        Me.rbChange.Enabled = False
        Me.rbChange.Location = New System.Drawing.Point(8, 16)
        Me.rbChange.Name = "rbChange"
        Me.rbChange.Size = New System.Drawing.Size(168, 24)
        Me.rbChange.TabIndex = 0
        Me.rbChange.Text = "By Change Date"
        Me.rbChange.Visible = False
        '
        'MVPPARPFileMaintChangeSh
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "MVPPARPFileMaintChangeSh"
        Me.Size = New System.Drawing.Size(296, 232)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbEffective As System.Windows.Forms.RadioButton
    Friend WithEvents rbChange As System.Windows.Forms.RadioButton

End Class
