<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamTransferActivity
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents Label1 As Label
    Friend WithEvents SortOrderGB As GroupBox
    Friend WithEvents clerkIdTB As TextBox
    Friend WithEvents clerkDateRbtn As RadioButton
    Friend WithEvents DateClerkRbtn As RadioButton
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker()
        Me.mcStart = New System.Windows.Forms.DateTimePicker()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.clerkIdTB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SortOrderGB = New System.Windows.Forms.GroupBox()
        Me.clerkDateRbtn = New System.Windows.Forms.RadioButton()
        Me.DateClerkRbtn = New System.Windows.Forms.RadioButton()
        Me.SortOrderGB.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(16, 12)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(188, 16)
        Me.lblStart.TabIndex = 23
        Me.lblStart.Text = "From:"
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(216, 36)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 26
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(16, 36)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(192, 20)
        Me.mcStart.TabIndex = 25
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(216, 12)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(188, 16)
        Me.lblEnd.TabIndex = 24
        Me.lblEnd.Text = "To:"
        '
        'clerkIdTB
        '
        Me.clerkIdTB.Location = New System.Drawing.Point(88, 72)
        Me.clerkIdTB.Name = "clerkIdTB"
        Me.clerkIdTB.Size = New System.Drawing.Size(256, 20)
        Me.clerkIdTB.TabIndex = 29
        Me.clerkIdTB.Tag = ""
        Me.clerkIdTB.Text = ""
        Me.clerkIdTB.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 38)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Clerk ID:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SortOrderGB
        '
        Me.SortOrderGB.Controls.Add(Me.clerkDateRbtn)
        Me.SortOrderGB.Controls.Add(Me.DateClerkRbtn)
        Me.SortOrderGB.Location = New System.Drawing.Point(24, 112)
        Me.SortOrderGB.Name = "SortOrderGB"
        Me.SortOrderGB.Size = New System.Drawing.Size(336, 120)
        Me.SortOrderGB.TabIndex = 32
        Me.SortOrderGB.TabStop = False
        Me.SortOrderGB.Text = "Sort Order"
        '
        'clerkDateRbtn
        '
        Me.clerkDateRbtn.Location = New System.Drawing.Point(16, 76)
        Me.clerkDateRbtn.Name = "clerkDateRbtn"
        Me.clerkDateRbtn.Size = New System.Drawing.Size(256, 32)
        Me.clerkDateRbtn.TabIndex = 1
        Me.clerkDateRbtn.Text = "By Clerk Id then by Date"
        '
        'DateClerkRbtn
        '
        Me.DateClerkRbtn.Checked = True
        Me.DateClerkRbtn.Location = New System.Drawing.Point(16, 24)
        Me.DateClerkRbtn.Name = "DateClerkRbtn"
        Me.DateClerkRbtn.Size = New System.Drawing.Size(256, 32)
        Me.DateClerkRbtn.TabIndex = 0
        Me.DateClerkRbtn.TabStop = True
        Me.DateClerkRbtn.Text = "By Date then by Clerk Id"
        '
        'MVPparamTransferActivity
        '
        Me.Controls.Add(Me.SortOrderGB)
        Me.Controls.Add(Me.clerkIdTB)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MVPparamTransferActivity"
        Me.Size = New System.Drawing.Size(440, 304)
        Me.SortOrderGB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
