<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPSalesHistory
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

    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblLUC As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvwLUGCodes As System.Windows.Forms.ListView
    Friend WithEvents lvwSelectedLUGCodes As System.Windows.Forms.ListView
    Friend WithEvents cmdRemoveSelected As System.Windows.Forms.Button
    Friend WithEvents cmdMoveSelected As System.Windows.Forms.Button
    Friend WithEvents cmdMoveAll As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lvwOwnerOccDescSelected As System.Windows.Forms.ListView
    Friend WithEvents lvwOwnerOccDescAvail As System.Windows.Forms.ListView
    Friend WithEvents cmdMoveAllOwnerOcc As System.Windows.Forms.Button
    Friend WithEvents cmdMoveSelectedOwnerOcc As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveSelectedOwnerOcc As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAllOwnerOcc As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblLUC = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.mcStart = New System.Windows.Forms.DateTimePicker
        Me.mcEnd = New System.Windows.Forms.DateTimePicker
        Me.lvwLUGCodes = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.lvwSelectedLUGCodes = New System.Windows.Forms.ListView
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.cmdRemoveSelected = New System.Windows.Forms.Button
        Me.cmdMoveSelected = New System.Windows.Forms.Button
        Me.cmdMoveAll = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lvwOwnerOccDescSelected = New System.Windows.Forms.ListView
        Me.lvwOwnerOccDescAvail = New System.Windows.Forms.ListView
        Me.cmdMoveAllOwnerOcc = New System.Windows.Forms.Button
        Me.cmdMoveSelectedOwnerOcc = New System.Windows.Forms.Button
        Me.cmdRemoveSelectedOwnerOcc = New System.Windows.Forms.Button
        Me.cmdRemoveAllOwnerOcc = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(8, 4)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(188, 16)
        Me.lblStart.TabIndex = 4
        Me.lblStart.Text = "From:"
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(216, 4)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(188, 16)
        Me.lblEnd.TabIndex = 5
        Me.lblEnd.Text = "To:"
        '
        'lblLUC
        '
        Me.lblLUC.Location = New System.Drawing.Point(12, 204)
        Me.lblLUC.Name = "lblLUC"
        Me.lblLUC.Size = New System.Drawing.Size(188, 16)
        Me.lblLUC.TabIndex = 6
        Me.lblLUC.Text = "Land Use Group:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Homeowner Indicator:"
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcStart.Location = New System.Drawing.Point(4, 24)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(192, 20)
        Me.mcStart.TabIndex = 8
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcEnd.Location = New System.Drawing.Point(208, 24)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 9
        '
        'lvwLUGCodes
        '
        Me.lvwLUGCodes.FullRowSelect = True
        Me.lvwLUGCodes.GridLines = True
        Me.lvwLUGCodes.Location = New System.Drawing.Point(8, 252)
        Me.lvwLUGCodes.Name = "lvwLUGCodes"
        Me.lvwLUGCodes.Size = New System.Drawing.Size(340, 304)
        Me.lvwLUGCodes.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(188, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Available"
        '
        'lvwSelectedLUGCodes
        '
        Me.lvwSelectedLUGCodes.FullRowSelect = True
        Me.lvwSelectedLUGCodes.GridLines = True
        Me.lvwSelectedLUGCodes.Location = New System.Drawing.Point(472, 252)
        Me.lvwSelectedLUGCodes.Name = "lvwSelectedLUGCodes"
        Me.lvwSelectedLUGCodes.Size = New System.Drawing.Size(340, 304)
        Me.lvwSelectedLUGCodes.TabIndex = 19
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Location = New System.Drawing.Point(376, 452)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemoveAll.TabIndex = 23
        Me.cmdRemoveAll.Text = "<<<"
        '
        'cmdRemoveSelected
        '
        Me.cmdRemoveSelected.Location = New System.Drawing.Point(376, 412)
        Me.cmdRemoveSelected.Name = "cmdRemoveSelected"
        Me.cmdRemoveSelected.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemoveSelected.TabIndex = 22
        Me.cmdRemoveSelected.Text = "<"
        '
        'cmdMoveSelected
        '
        Me.cmdMoveSelected.Location = New System.Drawing.Point(376, 324)
        Me.cmdMoveSelected.Name = "cmdMoveSelected"
        Me.cmdMoveSelected.Size = New System.Drawing.Size(64, 23)
        Me.cmdMoveSelected.TabIndex = 21
        Me.cmdMoveSelected.Text = ">"
        '
        'cmdMoveAll
        '
        Me.cmdMoveAll.Location = New System.Drawing.Point(376, 284)
        Me.cmdMoveAll.Name = "cmdMoveAll"
        Me.cmdMoveAll.Size = New System.Drawing.Size(64, 23)
        Me.cmdMoveAll.TabIndex = 20
        Me.cmdMoveAll.Text = ">>>"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(484, 228)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(188, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Selected"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Available"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(484, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(184, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Selected"
        '
        'lvwOwnerOccDescSelected
        '
        Me.lvwOwnerOccDescSelected.FullRowSelect = True
        Me.lvwOwnerOccDescSelected.GridLines = True
        Me.lvwOwnerOccDescSelected.Location = New System.Drawing.Point(472, 104)
        Me.lvwOwnerOccDescSelected.Name = "lvwOwnerOccDescSelected"
        Me.lvwOwnerOccDescSelected.Size = New System.Drawing.Size(340, 92)
        Me.lvwOwnerOccDescSelected.TabIndex = 27
        '
        'lvwOwnerOccDescAvail
        '
        Me.lvwOwnerOccDescAvail.FullRowSelect = True
        Me.lvwOwnerOccDescAvail.GridLines = True
        Me.lvwOwnerOccDescAvail.Location = New System.Drawing.Point(8, 104)
        Me.lvwOwnerOccDescAvail.Name = "lvwOwnerOccDescAvail"
        Me.lvwOwnerOccDescAvail.Size = New System.Drawing.Size(340, 92)
        Me.lvwOwnerOccDescAvail.TabIndex = 28
        '
        'cmdMoveAllOwnerOcc
        '
        Me.cmdMoveAllOwnerOcc.Location = New System.Drawing.Point(376, 92)
        Me.cmdMoveAllOwnerOcc.Name = "cmdMoveAllOwnerOcc"
        Me.cmdMoveAllOwnerOcc.Size = New System.Drawing.Size(64, 23)
        Me.cmdMoveAllOwnerOcc.TabIndex = 29
        Me.cmdMoveAllOwnerOcc.Text = ">>>"
        '
        'cmdMoveSelectedOwnerOcc
        '
        Me.cmdMoveSelectedOwnerOcc.Location = New System.Drawing.Point(376, 120)
        Me.cmdMoveSelectedOwnerOcc.Name = "cmdMoveSelectedOwnerOcc"
        Me.cmdMoveSelectedOwnerOcc.Size = New System.Drawing.Size(64, 23)
        Me.cmdMoveSelectedOwnerOcc.TabIndex = 30
        Me.cmdMoveSelectedOwnerOcc.Text = ">"
        '
        'cmdRemoveSelectedOwnerOcc
        '
        Me.cmdRemoveSelectedOwnerOcc.Location = New System.Drawing.Point(376, 160)
        Me.cmdRemoveSelectedOwnerOcc.Name = "cmdRemoveSelectedOwnerOcc"
        Me.cmdRemoveSelectedOwnerOcc.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemoveSelectedOwnerOcc.TabIndex = 31
        Me.cmdRemoveSelectedOwnerOcc.Text = "<"
        '
        'cmdRemoveAllOwnerOcc
        '
        Me.cmdRemoveAllOwnerOcc.Location = New System.Drawing.Point(376, 188)
        Me.cmdRemoveAllOwnerOcc.Name = "cmdRemoveAllOwnerOcc"
        Me.cmdRemoveAllOwnerOcc.Size = New System.Drawing.Size(64, 23)
        Me.cmdRemoveAllOwnerOcc.TabIndex = 32
        Me.cmdRemoveAllOwnerOcc.Text = "<<<"
        '
        'MVPSalesHistory
        '
        Me.Controls.Add(Me.cmdRemoveAllOwnerOcc)
        Me.Controls.Add(Me.cmdRemoveSelectedOwnerOcc)
        Me.Controls.Add(Me.cmdMoveSelectedOwnerOcc)
        Me.Controls.Add(Me.cmdMoveAllOwnerOcc)
        Me.Controls.Add(Me.lvwOwnerOccDescAvail)
        Me.Controls.Add(Me.lvwOwnerOccDescSelected)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdRemoveSelected)
        Me.Controls.Add(Me.cmdMoveSelected)
        Me.Controls.Add(Me.cmdMoveAll)
        Me.Controls.Add(Me.lvwSelectedLUGCodes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lvwLUGCodes)
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblLUC)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "MVPSalesHistory"
        Me.Size = New System.Drawing.Size(820, 584)
        Me.ResumeLayout(False)

    End Sub

End Class
