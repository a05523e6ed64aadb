Imports System.ComponentModel
Partial Class MVPNewConstruction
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

    Friend WithEvents mcEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents mcStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents grpSortOrder As System.Windows.Forms.GroupBox
    Friend WithEvents optAssesCityBasis As System.Windows.Forms.RadioButton
    Friend WithEvents optWSBL As System.Windows.Forms.RadioButton
    Friend WithEvents lblErrorHeader As System.Windows.Forms.Label
    Friend WithEvents lblErrors As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mcEnd = New System.Windows.Forms.DateTimePicker
        Me.mcStart = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblHeading = New System.Windows.Forms.Label
        Me.grpSortOrder = New System.Windows.Forms.GroupBox
        Me.optAssesCityBasis = New System.Windows.Forms.RadioButton
        Me.optWSBL = New System.Windows.Forms.RadioButton
        Me.lblErrorHeader = New System.Windows.Forms.Label
        Me.lblErrors = New System.Windows.Forms.Label
        Me.grpSortOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcEnd
        '
        Me.mcEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.mcEnd.Location = New System.Drawing.Point(144, 140)
        Me.mcEnd.Name = "mcEnd"
        Me.mcEnd.Size = New System.Drawing.Size(196, 20)
        Me.mcEnd.TabIndex = 29
        '
        'mcStart
        '
        Me.mcStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.mcStart.Location = New System.Drawing.Point(144, 88)
        Me.mcStart.Name = "mcStart"
        Me.mcStart.Size = New System.Drawing.Size(196, 20)
        Me.mcStart.TabIndex = 28
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(144, 124)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(196, 16)
        Me.lblEnd.TabIndex = 27
        Me.lblEnd.Text = "To:"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(144, 72)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(196, 16)
        Me.lblStart.TabIndex = 26
        Me.lblStart.Text = "From:"
        '
        'lblHeading
        '
        Me.lblHeading.Location = New System.Drawing.Point(24, 72)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(108, 16)
        Me.lblHeading.TabIndex = 30
        Me.lblHeading.Text = "Date of Increase"
        '
        'grpSortOrder
        '
        Me.grpSortOrder.Controls.Add(Me.optAssesCityBasis)
        Me.grpSortOrder.Controls.Add(Me.optWSBL)
        Me.grpSortOrder.Location = New System.Drawing.Point(24, 192)
        Me.grpSortOrder.Name = "grpSortOrder"
        Me.grpSortOrder.Size = New System.Drawing.Size(304, 64)
        Me.grpSortOrder.TabIndex = 31
        Me.grpSortOrder.TabStop = False
        Me.grpSortOrder.Text = "&Sort Order"
        '
        'optAssesCityBasis
        '
        Me.optAssesCityBasis.Location = New System.Drawing.Point(8, 40)
        Me.optAssesCityBasis.Name = "optAssesCityBasis"
        Me.optAssesCityBasis.Size = New System.Drawing.Size(288, 16)
        Me.optAssesCityBasis.TabIndex = 1
        Me.optAssesCityBasis.Text = "Assess&ment Increase City Basis"
        '
        'optWSBL
        '
        Me.optWSBL.Checked = True
        Me.optWSBL.Location = New System.Drawing.Point(8, 16)
        Me.optWSBL.Name = "optWSBL"
        Me.optWSBL.Size = New System.Drawing.Size(288, 16)
        Me.optWSBL.TabIndex = 0
        Me.optWSBL.TabStop = True
        Me.optWSBL.Text = "Ward/S&ection/Block/Lot"
        '
        'lblErrorHeader
        '
        Me.lblErrorHeader.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrorHeader.ForeColor = System.Drawing.Color.Red
        Me.lblErrorHeader.Location = New System.Drawing.Point(24, 16)
        Me.lblErrorHeader.Name = "lblErrorHeader"
        Me.lblErrorHeader.Size = New System.Drawing.Size(220, 20)
        Me.lblErrorHeader.TabIndex = 0
        Me.lblErrorHeader.Text = "Please correct the following error(s):"
        '
        'lblErrors
        '
        Me.lblErrors.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrors.ForeColor = System.Drawing.Color.Red
        Me.lblErrors.Location = New System.Drawing.Point(24, 36)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.Size = New System.Drawing.Size(304, 20)
        Me.lblErrors.TabIndex = 32
        '
        'MVPNewConstruction
        '
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.lblErrorHeader)
        Me.Controls.Add(Me.grpSortOrder)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.mcEnd)
        Me.Controls.Add(Me.mcStart)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Name = "MVPNewConstruction"
        Me.Size = New System.Drawing.Size(368, 268)
        Me.grpSortOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
