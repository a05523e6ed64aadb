<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamUserIDReport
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

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LimitToUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents LimitToEdit As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeControls As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents MvpsqlListbox1 As Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox
    Friend WithEvents SpecificGroupsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents AllGroupsRadio As System.Windows.Forms.RadioButton
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LimitToUpdate = New System.Windows.Forms.CheckBox()
        Me.LimitToEdit = New System.Windows.Forms.CheckBox()
        Me.IncludeControls = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MvpsqlListbox1 = New Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox()
        Me.SpecificGroupsRadio = New System.Windows.Forms.RadioButton()
        Me.AllGroupsRadio = New System.Windows.Forms.RadioButton()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LimitToUpdate)
        Me.GroupBox2.Controls.Add(Me.LimitToEdit)
        Me.GroupBox2.Controls.Add(Me.IncludeControls)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 176)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(396, 100)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'LimitToUpdate
        '
        Me.LimitToUpdate.Location = New System.Drawing.Point(8, 20)
        Me.LimitToUpdate.Name = "LimitToUpdate"
        Me.LimitToUpdate.Size = New System.Drawing.Size(384, 24)
        Me.LimitToUpdate.TabIndex = 1
        Me.LimitToUpdate.Text = "Limit report to only those assigned functions this role can update"
        '
        'LimitToEdit
        '
        Me.LimitToEdit.Location = New System.Drawing.Point(8, 44)
        Me.LimitToEdit.Name = "LimitToEdit"
        Me.LimitToEdit.Size = New System.Drawing.Size(380, 24)
        Me.LimitToEdit.TabIndex = 2
        Me.LimitToEdit.Text = "Limit report to only those controls the role can edit"
        '
        'IncludeControls
        '
        Me.IncludeControls.Checked = True
        Me.IncludeControls.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IncludeControls.Location = New System.Drawing.Point(8, 68)
        Me.IncludeControls.Name = "IncludeControls"
        Me.IncludeControls.Size = New System.Drawing.Size(376, 24)
        Me.IncludeControls.TabIndex = 3
        Me.IncludeControls.Text = "Include available controls"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.MvpsqlListbox1)
        Me.GroupBox1.Controls.Add(Me.SpecificGroupsRadio)
        Me.GroupBox1.Controls.Add(Me.AllGroupsRadio)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 152)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "User Groups"
        '
        'MvpsqlListbox1
        '
        Me.MvpsqlListbox1.Enabled = False
        Me.MvpsqlListbox1.Location = New System.Drawing.Point(32, 60)
        Me.MvpsqlListbox1.Name = "MvpsqlListbox1"
        Me.MvpsqlListbox1.Size = New System.Drawing.Size(328, 84)
        Me.MvpsqlListbox1.TabIndex = 2
        '
        'SpecificGroupsRadio
        '
        Me.SpecificGroupsRadio.Location = New System.Drawing.Point(16, 36)
        Me.SpecificGroupsRadio.Name = "SpecificGroupsRadio"
        Me.SpecificGroupsRadio.TabIndex = 1
        Me.SpecificGroupsRadio.Text = "Specific groups"
        '
        'AllGroupsRadio
        '
        Me.AllGroupsRadio.Checked = True
        Me.AllGroupsRadio.Location = New System.Drawing.Point(16, 16)
        Me.AllGroupsRadio.Name = "AllGroupsRadio"
        Me.AllGroupsRadio.TabIndex = 0
        Me.AllGroupsRadio.TabStop = True
        Me.AllGroupsRadio.Text = "All groups"
        '
        'MVPparamUserIDReport
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPparamUserIDReport"
        Me.Size = New System.Drawing.Size(420, 280)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
