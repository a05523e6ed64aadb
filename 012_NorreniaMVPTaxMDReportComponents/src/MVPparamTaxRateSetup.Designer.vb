Partial Class MVPparamTaxRateSetup

#Region " Windows Form Designer generated code "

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbPropertyType As System.Windows.Forms.ListBox
    Friend WithEvents lbBillType As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbPropertyType = New System.Windows.Forms.ListBox
        Me.lbBillType = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(44, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Property Type"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(232, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Bill Type"
        '
        'lbPropertyType
        '
        Me.lbPropertyType.Location = New System.Drawing.Point(44, 68)
        Me.lbPropertyType.Name = "lbPropertyType"
        Me.lbPropertyType.Size = New System.Drawing.Size(172, 95)
        Me.lbPropertyType.TabIndex = 2
        '
        'lbBillType
        '
        Me.lbBillType.Location = New System.Drawing.Point(232, 68)
        Me.lbBillType.Name = "lbBillType"
        Me.lbBillType.Size = New System.Drawing.Size(172, 95)
        Me.lbBillType.TabIndex = 3
        '
        'MVPparamTaxRateSetup
        '
        Me.Controls.Add(Me.lbBillType)
        Me.Controls.Add(Me.lbPropertyType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MVPparamTaxRateSetup"
        Me.Size = New System.Drawing.Size(572, 296)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
