<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPStateStateOverpay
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
    Friend WithEvents cmbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbYear As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbMonth = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbYear = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Month"
        '
        'cmbMonth
        '
        Me.cmbMonth.Location = New System.Drawing.Point(16, 72)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Size = New System.Drawing.Size(112, 21)
        Me.cmbMonth.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(148, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Year"
        '
        'cmbYear
        '
        Me.cmbYear.Location = New System.Drawing.Point(148, 72)
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Size = New System.Drawing.Size(112, 21)
        Me.cmbYear.TabIndex = 12
        '
        'MVPStateStateOverpay
        '
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbYear)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbMonth)
        Me.Name = "MVPStateStateOverpay"
        Me.Size = New System.Drawing.Size(316, 148)
        Me.ResumeLayout(False)

    End Sub

End Class
