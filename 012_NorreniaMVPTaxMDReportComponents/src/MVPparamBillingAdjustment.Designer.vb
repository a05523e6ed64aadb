Partial Class MVPparamBillingAdjustment
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gpBoxAdjustMadeBy = New System.Windows.Forms.GroupBox()
        Me.clBoxAdjustMadeBy = New System.Windows.Forms.CheckedListBox()
        Me.ClearAllAdjustMadeBy = New System.Windows.Forms.Button()
        Me.SelectAllAdjustMadeBy = New System.Windows.Forms.Button()
        Me.gpBoxAdjustMethod = New System.Windows.Forms.GroupBox()
        Me.clBoxAdjustMethod = New System.Windows.Forms.CheckedListBox()
        Me.ClearAllAdjustMethod = New System.Windows.Forms.Button()
        Me.SelectAllAdjustMethod = New System.Windows.Forms.Button()
        Me.gpBoxAdjustmentType = New System.Windows.Forms.GroupBox()
        Me.clBoxAdjustType = New System.Windows.Forms.CheckedListBox()
        Me.ClearAllAdjustType = New System.Windows.Forms.Button()
        Me.SelectAllAdjustType = New System.Windows.Forms.Button()
        Me.gpBoxPropertyType = New System.Windows.Forms.GroupBox()
        Me.clBoxPropertyType = New System.Windows.Forms.CheckedListBox()
        Me.ClearAllPropType = New System.Windows.Forms.Button()
        Me.SelectAllProptype = New System.Windows.Forms.Button()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker()
        Me.mcStart = New System.Windows.Forms.DateTimePicker()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.gpBoxAdjustMadeBy.SuspendLayout()
        Me.gpBoxAdjustMethod.SuspendLayout()
        Me.gpBoxAdjustmentType.SuspendLayout()
        Me.gpBoxPropertyType.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpBoxAdjustMadeBy
        '
        Me.gpBoxAdjustMadeBy.Controls.Add(Me.clBoxAdjustMadeBy)
        Me.gpBoxAdjustMadeBy.Controls.Add(Me.ClearAllAdjustMadeBy)
        Me.gpBoxAdjustMadeBy.Controls.Add(Me.SelectAllAdjustMadeBy)
        Me.gpBoxAdjustMadeBy.Location = New System.Drawing.Point(16, 264)
        Me.gpBoxAdjustMadeBy.Name = "gpBoxAdjustMadeBy"
        Me.gpBoxAdjustMadeBy.Size = New System.Drawing.Size(272, 80)
        Me.gpBoxAdjustMadeBy.TabIndex = 14
        Me.gpBoxAdjustMadeBy.TabStop = False
        Me.gpBoxAdjustMadeBy.Text = "Adjustment Made By"
        '
        'clBoxAdjustMadeBy
        '
        Me.clBoxAdjustMadeBy.CheckOnClick = True
        Me.clBoxAdjustMadeBy.Items.AddRange(New Object() {"City", "SDAT"})
        Me.clBoxAdjustMadeBy.Location = New System.Drawing.Point(24, 24)
        Me.clBoxAdjustMadeBy.Name = "clBoxAdjustMadeBy"
        Me.clBoxAdjustMadeBy.Size = New System.Drawing.Size(128, 34)
        Me.clBoxAdjustMadeBy.TabIndex = 1
        '
        'ClearAllAdjustMadeBy
        '
        Me.ClearAllAdjustMadeBy.Location = New System.Drawing.Point(184, 48)
        Me.ClearAllAdjustMadeBy.Name = "ClearAllAdjustMadeBy"
        Me.ClearAllAdjustMadeBy.TabIndex = 3
        Me.ClearAllAdjustMadeBy.Text = "Clear All"
        '
        'SelectAllAdjustMadeBy
        '
        Me.SelectAllAdjustMadeBy.Location = New System.Drawing.Point(184, 16)
        Me.SelectAllAdjustMadeBy.Name = "SelectAllAdjustMadeBy"
        Me.SelectAllAdjustMadeBy.TabIndex = 2
        Me.SelectAllAdjustMadeBy.Text = "Select All"
        '
        'gpBoxAdjustMethod
        '
        Me.gpBoxAdjustMethod.Controls.Add(Me.clBoxAdjustMethod)
        Me.gpBoxAdjustMethod.Controls.Add(Me.ClearAllAdjustMethod)
        Me.gpBoxAdjustMethod.Controls.Add(Me.SelectAllAdjustMethod)
        Me.gpBoxAdjustMethod.Location = New System.Drawing.Point(16, 168)
        Me.gpBoxAdjustMethod.Name = "gpBoxAdjustMethod"
        Me.gpBoxAdjustMethod.Size = New System.Drawing.Size(272, 80)
        Me.gpBoxAdjustMethod.TabIndex = 13
        Me.gpBoxAdjustMethod.TabStop = False
        Me.gpBoxAdjustMethod.Text = "Adjustment Method"
        '
        'clBoxAdjustMethod
        '
        Me.clBoxAdjustMethod.CheckOnClick = True
        Me.clBoxAdjustMethod.Items.AddRange(New Object() {"Online", "Imported from SDAT"})
        Me.clBoxAdjustMethod.Location = New System.Drawing.Point(24, 24)
        Me.clBoxAdjustMethod.Name = "clBoxAdjustMethod"
        Me.clBoxAdjustMethod.Size = New System.Drawing.Size(128, 34)
        Me.clBoxAdjustMethod.TabIndex = 1
        '
        'ClearAllAdjustMethod
        '
        Me.ClearAllAdjustMethod.Location = New System.Drawing.Point(184, 48)
        Me.ClearAllAdjustMethod.Name = "ClearAllAdjustMethod"
        Me.ClearAllAdjustMethod.TabIndex = 3
        Me.ClearAllAdjustMethod.Text = "Clear All"
        '
        'SelectAllAdjustMethod
        '
        Me.SelectAllAdjustMethod.Location = New System.Drawing.Point(184, 16)
        Me.SelectAllAdjustMethod.Name = "SelectAllAdjustMethod"
        Me.SelectAllAdjustMethod.TabIndex = 2
        Me.SelectAllAdjustMethod.Text = "Select All"
        '
        'gpBoxAdjustmentType
        '
        Me.gpBoxAdjustmentType.Controls.Add(Me.clBoxAdjustType)
        Me.gpBoxAdjustmentType.Controls.Add(Me.ClearAllAdjustType)
        Me.gpBoxAdjustmentType.Controls.Add(Me.SelectAllAdjustType)
        Me.gpBoxAdjustmentType.Location = New System.Drawing.Point(16, 80)
        Me.gpBoxAdjustmentType.Name = "gpBoxAdjustmentType"
        Me.gpBoxAdjustmentType.Size = New System.Drawing.Size(272, 80)
        Me.gpBoxAdjustmentType.TabIndex = 12
        Me.gpBoxAdjustmentType.TabStop = False
        Me.gpBoxAdjustmentType.Text = "Adjustment Type"
        '
        'clBoxAdjustType
        '
        Me.clBoxAdjustType.CheckOnClick = True
        Me.clBoxAdjustType.Items.AddRange(New Object() {"Increase", "Decrease"})
        Me.clBoxAdjustType.Location = New System.Drawing.Point(24, 24)
        Me.clBoxAdjustType.Name = "clBoxAdjustType"
        Me.clBoxAdjustType.Size = New System.Drawing.Size(128, 34)
        Me.clBoxAdjustType.TabIndex = 1
        '
        'ClearAllAdjustType
        '
        Me.ClearAllAdjustType.Location = New System.Drawing.Point(184, 48)
        Me.ClearAllAdjustType.Name = "ClearAllAdjustType"
        Me.ClearAllAdjustType.TabIndex = 3
        Me.ClearAllAdjustType.Text = "Clear All"
        '
        'SelectAllAdjustType
        '
        Me.SelectAllAdjustType.Location = New System.Drawing.Point(184, 16)
        Me.SelectAllAdjustType.Name = "SelectAllAdjustType"
        Me.SelectAllAdjustType.Size = New System.Drawing.Size(75, 24)
        Me.SelectAllAdjustType.TabIndex = 2
        Me.SelectAllAdjustType.Text = "Select All"
        '
        'gpBoxPropertyType
        '
        Me.gpBoxPropertyType.Controls.Add(Me.clBoxPropertyType)
        Me.gpBoxPropertyType.Controls.Add(Me.ClearAllPropType)
        Me.gpBoxPropertyType.Controls.Add(Me.SelectAllProptype)
        Me.gpBoxPropertyType.Location = New System.Drawing.Point(16, 360)
        Me.gpBoxPropertyType.Name = "gpBoxPropertyType"
        Me.gpBoxPropertyType.Size = New System.Drawing.Size(272, 80)
        Me.gpBoxPropertyType.TabIndex = 11
        Me.gpBoxPropertyType.TabStop = False
        Me.gpBoxPropertyType.Text = "Property Type"
        '
        'clBoxPropertyType
        '
        Me.clBoxPropertyType.CheckOnClick = True
        Me.clBoxPropertyType.Items.AddRange(New Object() {"Personal", "Real", "Special Benefits"})
        Me.clBoxPropertyType.Location = New System.Drawing.Point(24, 24)
        Me.clBoxPropertyType.Name = "clBoxPropertyType"
        Me.clBoxPropertyType.Size = New System.Drawing.Size(128, 49)
        Me.clBoxPropertyType.TabIndex = 1
        '
        'ClearAllPropType
        '
        Me.ClearAllPropType.Location = New System.Drawing.Point(184, 48)
        Me.ClearAllPropType.Name = "ClearAllPropType"
        Me.ClearAllPropType.TabIndex = 3
        Me.ClearAllPropType.Text = "Clear All"
        '
        'SelectAllProptype
        '
        Me.SelectAllProptype.Location = New System.Drawing.Point(184, 16)
        Me.SelectAllProptype.Name = "SelectAllProptype"
        Me.SelectAllProptype.TabIndex = 2
        Me.SelectAllProptype.Text = "Select All"
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(216, 40)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 18
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(16, 40)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(192, 20)
        Me.mcStart.TabIndex = 17
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(216, 16)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(188, 16)
        Me.lblEnd.TabIndex = 16
        Me.lblEnd.Text = "To:"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(16, 16)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(188, 16)
        Me.lblStart.TabIndex = 15
        Me.lblStart.Text = "From:"
        '
        'MVPparamBillingAdjustment
        '
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.gpBoxAdjustMadeBy)
        Me.Controls.Add(Me.gpBoxAdjustMethod)
        Me.Controls.Add(Me.gpBoxAdjustmentType)
        Me.Controls.Add(Me.gpBoxPropertyType)
        Me.Name = "MVPparamBillingAdjustment"
        Me.Size = New System.Drawing.Size(432, 448)
        Me.gpBoxAdjustMadeBy.ResumeLayout(False)
        Me.gpBoxAdjustMethod.ResumeLayout(False)
        Me.gpBoxAdjustmentType.ResumeLayout(False)
        Me.gpBoxPropertyType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gpBoxAdjustMadeBy As System.Windows.Forms.GroupBox
    Friend WithEvents clBoxAdjustMadeBy As System.Windows.Forms.CheckedListBox
    Friend WithEvents ClearAllAdjustMadeBy As System.Windows.Forms.Button
    Friend WithEvents SelectAllAdjustMadeBy As System.Windows.Forms.Button
    Friend WithEvents gpBoxAdjustMethod As System.Windows.Forms.GroupBox
    Friend WithEvents clBoxAdjustMethod As System.Windows.Forms.CheckedListBox
    Friend WithEvents ClearAllAdjustMethod As System.Windows.Forms.Button
    Friend WithEvents SelectAllAdjustMethod As System.Windows.Forms.Button
    Friend WithEvents gpBoxAdjustmentType As System.Windows.Forms.GroupBox
    Friend WithEvents clBoxAdjustType As System.Windows.Forms.CheckedListBox
    Friend WithEvents ClearAllAdjustType As System.Windows.Forms.Button
    Friend WithEvents SelectAllAdjustType As System.Windows.Forms.Button
    Friend WithEvents gpBoxPropertyType As System.Windows.Forms.GroupBox
    Friend WithEvents ClearAllPropType As System.Windows.Forms.Button
    Friend WithEvents SelectAllProptype As System.Windows.Forms.Button
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents clBoxPropertyType As System.Windows.Forms.CheckedListBox
End Class
