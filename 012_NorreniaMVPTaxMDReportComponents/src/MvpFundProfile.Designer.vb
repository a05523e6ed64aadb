Partial Class MVPFundProfile
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents cmbTaxYear As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbProperty As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbRequired As System.Windows.Forms.ComboBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmbTaxYear = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbProperty = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbRequired = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbTaxYear
        '
        Me.cmbTaxYear.Location = New System.Drawing.Point(92, 24)
        Me.cmbTaxYear.Name = "cmbTaxYear"
        Me.cmbTaxYear.Size = New System.Drawing.Size(121, 21)
        Me.cmbTaxYear.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(92, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tax Year:"
        '
        'cmbProperty
        '
        Me.cmbProperty.Location = New System.Drawing.Point(92, 72)
        Me.cmbProperty.Name = "cmbProperty"
        Me.cmbProperty.Size = New System.Drawing.Size(121, 21)
        Me.cmbProperty.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(92, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Property Type:"
        '
        'cmbRequired
        '
        Me.cmbRequired.Items.AddRange(New Object() {"All", "Optional", "Required"})
        Me.cmbRequired.Location = New System.Drawing.Point(92, 120)
        Me.cmbRequired.Name = "cmbRequired"
        Me.cmbRequired.Size = New System.Drawing.Size(121, 21)
        Me.cmbRequired.TabIndex = 5
        Me.cmbRequired.Text = "All"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(92, 104)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(100, 16)
        Me.label3.TabIndex = 6
        Me.label3.Text = "Required:"
        '
        'MVPFundProfile
        '
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.cmbRequired)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbProperty)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbTaxYear)
        Me.Name = "MVPFundProfile"
        Me.Size = New System.Drawing.Size(316, 160)
        Me.ResumeLayout(False)

    End Sub

End Class
