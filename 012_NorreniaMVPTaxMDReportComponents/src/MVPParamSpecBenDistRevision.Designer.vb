<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamSpecBenDistRevision
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MvpsqlListbox1 As Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox
    Friend WithEvents ClearAllAdjustType As System.Windows.Forms.Button
    Friend WithEvents SelectAllAdjustType As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MonthCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbYear As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MvpsqlListbox1 = New Norrenia.MVPTax.MD.ReportComponents.MVPSQLListbox()
        Me.ClearAllAdjustType = New System.Windows.Forms.Button()
        Me.SelectAllAdjustType = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.MonthCB = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbYear = New System.Windows.Forms.ComboBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MvpsqlListbox1
        '
        Me.MvpsqlListbox1.Location = New System.Drawing.Point(16, 24)
        Me.MvpsqlListbox1.Name = "MvpsqlListbox1"
        Me.MvpsqlListbox1.Size = New System.Drawing.Size(232, 120)
        Me.MvpsqlListbox1.TabIndex = 30
        '
        'ClearAllAdjustType
        '
        Me.ClearAllAdjustType.Location = New System.Drawing.Point(264, 80)
        Me.ClearAllAdjustType.Name = "ClearAllAdjustType"
        Me.ClearAllAdjustType.TabIndex = 37
        Me.ClearAllAdjustType.Text = "Clear All"
        '
        'SelectAllAdjustType
        '
        Me.SelectAllAdjustType.Location = New System.Drawing.Point(264, 48)
        Me.SelectAllAdjustType.Name = "SelectAllAdjustType"
        Me.SelectAllAdjustType.Size = New System.Drawing.Size(75, 24)
        Me.SelectAllAdjustType.TabIndex = 36
        Me.SelectAllAdjustType.Text = "Select All"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SelectAllAdjustType)
        Me.GroupBox2.Controls.Add(Me.ClearAllAdjustType)
        Me.GroupBox2.Controls.Add(Me.MvpsqlListbox1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(360, 160)
        Me.GroupBox2.TabIndex = 38
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Special Benefit District"
        '
        'MonthCB
        '
        Me.MonthCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MonthCB.Items.AddRange(New Object() {"January", "February", "March ", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.MonthCB.Location = New System.Drawing.Point(24, 40)
        Me.MonthCB.Name = "MonthCB"
        Me.MonthCB.Size = New System.Drawing.Size(232, 21)
        Me.MonthCB.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Month"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(264, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Year"
        '
        'cmbYear
        '
        Me.cmbYear.Location = New System.Drawing.Point(264, 40)
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Size = New System.Drawing.Size(112, 21)
        Me.cmbYear.TabIndex = 41
        '
        'MVPparamSpecBenDistRevision
        '
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbYear)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MonthCB)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "MVPparamSpecBenDistRevision"
        Me.Size = New System.Drawing.Size(400, 264)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
