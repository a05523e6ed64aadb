<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPSummaryAssessments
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbTaxYear = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(88, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Tax Year:"
        Me.Label1.Visible = False
        '
        'cmbTaxYear
        '
        Me.cmbTaxYear.Location = New System.Drawing.Point(88, 48)
        Me.cmbTaxYear.Name = "cmbTaxYear"
        Me.cmbTaxYear.Size = New System.Drawing.Size(121, 21)
        Me.cmbTaxYear.TabIndex = 4
        Me.cmbTaxYear.Visible = False
        '
        'MVPSummaryAssessments
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbTaxYear)
        Me.Name = "MVPSummaryAssessments"
        Me.Size = New System.Drawing.Size(316, 120)
        Me.ResumeLayout(False)

    End Sub

End Class
