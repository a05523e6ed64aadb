Partial Class MVPFinancialSumm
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

    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbPType As System.Windows.Forms.ComboBox


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker
        Me.mcStart = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbPType = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(144, 152)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 29
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(144, 100)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(196, 20)
        Me.mcStart.TabIndex = 28
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(144, 136)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(196, 16)
        Me.lblEnd.TabIndex = 27
        Me.lblEnd.Text = "To:"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(144, 84)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(196, 16)
        Me.lblStart.TabIndex = 26
        Me.lblStart.Text = "From:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Property Type:"
        '
        'cmbPType
        '
        Me.cmbPType.ItemHeight = 13
        Me.cmbPType.Location = New System.Drawing.Point(144, 192)
        Me.cmbPType.Name = "cmbPType"
        Me.cmbPType.Size = New System.Drawing.Size(196, 21)
        Me.cmbPType.TabIndex = 30
        Me.cmbPType.Text = "ComboBox1"
        '
        'MVPFinancialSumm
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbPType)
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "MVPFinancialSumm"
        Me.Size = New System.Drawing.Size(484, 256)
        Me.ResumeLayout(False)

    End Sub

End Class
