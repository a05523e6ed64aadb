Imports Norrenia.MVPTax.MD.ReportLib

Partial Class MVPparamListingPropertySales
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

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
    Friend WithEvents mcDeedEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDeedDateRange As System.Windows.Forms.Label
    Friend WithEvents lblLUCGroup As System.Windows.Forms.Label
    Friend WithEvents lblAssessor As System.Windows.Forms.Label
    Friend WithEvents gbSortOrder As System.Windows.Forms.GroupBox
    Friend WithEvents rbSortOrder2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSortOrder3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSortOrder1 As System.Windows.Forms.RadioButton
    Friend WithEvents mcDeedBeginDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbLUCGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbAssessor As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mcDeedBeginDate = New System.Windows.Forms.DateTimePicker
        Me.mcDeedEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblDeedDateRange = New System.Windows.Forms.Label
        Me.lblLUCGroup = New System.Windows.Forms.Label
        Me.lblAssessor = New System.Windows.Forms.Label
        Me.gbSortOrder = New System.Windows.Forms.GroupBox
        Me.rbSortOrder3 = New System.Windows.Forms.RadioButton
        Me.rbSortOrder2 = New System.Windows.Forms.RadioButton
        Me.rbSortOrder1 = New System.Windows.Forms.RadioButton
        Me.lbLUCGroup = New System.Windows.Forms.ComboBox
        Me.lbAssessor = New System.Windows.Forms.ComboBox
        Me.gbSortOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcDeedBeginDate
        '
        Me.mcDeedBeginDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcDeedBeginDate.Location = New System.Drawing.Point(44, 44)
        Me.mcDeedBeginDate.Name = "mcDeedBeginDate"
        Me.mcDeedBeginDate.Size = New System.Drawing.Size(192, 20)
        Me.mcDeedBeginDate.TabIndex = 0
        '
        'mcDeedEndDate
        '
        Me.mcDeedEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mcDeedEndDate.Location = New System.Drawing.Point(268, 44)
        Me.mcDeedEndDate.Name = "mcDeedEndDate"
        Me.mcDeedEndDate.Size = New System.Drawing.Size(196, 20)
        Me.mcDeedEndDate.TabIndex = 1
        '
        'lblDeedDateRange
        '
        Me.lblDeedDateRange.Location = New System.Drawing.Point(192, 12)
        Me.lblDeedDateRange.Name = "lblDeedDateRange"
        Me.lblDeedDateRange.Size = New System.Drawing.Size(156, 20)
        Me.lblDeedDateRange.TabIndex = 29
        Me.lblDeedDateRange.Text = "Deed Date Range"
        '
        'lblLUCGroup
        '
        Me.lblLUCGroup.Location = New System.Drawing.Point(272, 80)
        Me.lblLUCGroup.Name = "lblLUCGroup"
        Me.lblLUCGroup.Size = New System.Drawing.Size(132, 16)
        Me.lblLUCGroup.TabIndex = 32
        Me.lblLUCGroup.Text = "Land Use Code Group"
        '
        'lblAssessor
        '
        Me.lblAssessor.Location = New System.Drawing.Point(48, 80)
        Me.lblAssessor.Name = "lblAssessor"
        Me.lblAssessor.Size = New System.Drawing.Size(132, 16)
        Me.lblAssessor.TabIndex = 33
        Me.lblAssessor.Text = "Assessor"
        '
        'gbSortOrder
        '
        Me.gbSortOrder.Controls.Add(Me.rbSortOrder3)
        Me.gbSortOrder.Controls.Add(Me.rbSortOrder2)
        Me.gbSortOrder.Controls.Add(Me.rbSortOrder1)
        Me.gbSortOrder.Location = New System.Drawing.Point(140, 144)
        Me.gbSortOrder.Name = "gbSortOrder"
        Me.gbSortOrder.Size = New System.Drawing.Size(184, 116)
        Me.gbSortOrder.TabIndex = 34
        Me.gbSortOrder.TabStop = False
        Me.gbSortOrder.Text = "Sort Order"
        '
        'rbSortOrder3
        '
        Me.rbSortOrder3.Location = New System.Drawing.Point(16, 80)
        Me.rbSortOrder3.Name = "rbSortOrder3"
        Me.rbSortOrder3.Size = New System.Drawing.Size(156, 24)
        Me.rbSortOrder3.TabIndex = 6
        Me.rbSortOrder3.Text = "Block/Lot"
        '
        'rbSortOrder2
        '
        Me.rbSortOrder2.Location = New System.Drawing.Point(16, 52)
        Me.rbSortOrder2.Name = "rbSortOrder2"
        Me.rbSortOrder2.Size = New System.Drawing.Size(156, 24)
        Me.rbSortOrder2.TabIndex = 5
        Me.rbSortOrder2.Text = "Assessor - W/S/B/L"
        '
        'rbSortOrder1
        '
        Me.rbSortOrder1.Checked = True
        Me.rbSortOrder1.Location = New System.Drawing.Point(16, 24)
        Me.rbSortOrder1.Name = "rbSortOrder1"
        Me.rbSortOrder1.Size = New System.Drawing.Size(156, 24)
        Me.rbSortOrder1.TabIndex = 4
        Me.rbSortOrder1.TabStop = True
        Me.rbSortOrder1.Text = "Ward/Section/Block/Lot"
        '
        'lbLUCGroup
        '
        Me.lbLUCGroup.Location = New System.Drawing.Point(272, 116)
        Me.lbLUCGroup.Name = "lbLUCGroup"
        Me.lbLUCGroup.Size = New System.Drawing.Size(188, 21)
        Me.lbLUCGroup.TabIndex = 3
        '
        'lbAssessor
        '
        Me.lbAssessor.Location = New System.Drawing.Point(44, 116)
        Me.lbAssessor.Name = "lbAssessor"
        Me.lbAssessor.Size = New System.Drawing.Size(188, 21)
        Me.lbAssessor.TabIndex = 2
        '
        'MVPparamListingPropertySales
        '
        Me.Controls.Add(Me.lbAssessor)
        Me.Controls.Add(Me.lbLUCGroup)
        Me.Controls.Add(Me.gbSortOrder)
        Me.Controls.Add(Me.lblAssessor)
        Me.Controls.Add(Me.lblLUCGroup)
        Me.Controls.Add(Me.lblDeedDateRange)
        Me.Controls.Add(Me.mcDeedBeginDate)
        Me.Controls.Add(Me.mcDeedEndDate)
        Me.Name = "MVPparamListingPropertySales"
        Me.Size = New System.Drawing.Size(524, 288)
        Me.gbSortOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
