<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPSummaryFCVExTax
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list. 
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbTaxYear As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbTaxYear = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbGroup = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tax Year:"
        Me.Label1.Visible = False
        '
        'cmbTaxYear
        '
        Me.cmbTaxYear.Location = New System.Drawing.Point(124, 8)
        Me.cmbTaxYear.Name = "cmbTaxYear"
        Me.cmbTaxYear.Size = New System.Drawing.Size(121, 21)
        Me.cmbTaxYear.TabIndex = 2
        Me.cmbTaxYear.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 14)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Assessment Group:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbGroup
        '
        Me.cmbGroup.Items.AddRange(New Object() {"All", "1", "2", "3"})
        Me.cmbGroup.Location = New System.Drawing.Point(114, 40)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(117, 21)
        Me.cmbGroup.TabIndex = 4
        Me.cmbGroup.Text = "All"
        '
        'MVPSummaryFCVExTax
        '
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbGroup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbTaxYear)
        Me.Name = "MVPSummaryFCVExTax"
        Me.Size = New System.Drawing.Size(316, 72)
        Me.ResumeLayout(False)

    End Sub

End Class
