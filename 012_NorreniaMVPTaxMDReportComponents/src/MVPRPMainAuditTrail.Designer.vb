<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPRPMainAuditTrail
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker
        Me.mcStart = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(56, 96)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 13
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(56, 44)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(196, 20)
        Me.mcStart.TabIndex = 12
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(56, 80)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(196, 16)
        Me.lblEnd.TabIndex = 11
        Me.lblEnd.Text = "To:"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(56, 28)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(196, 16)
        Me.lblStart.TabIndex = 10
        Me.lblStart.Text = "From:"
        '
        'MVPRPMainAuditTrail
        '
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "MVPRPMainAuditTrail"
        Me.Size = New System.Drawing.Size(312, 150)
        Me.ResumeLayout(False)

    End Sub

End Class
