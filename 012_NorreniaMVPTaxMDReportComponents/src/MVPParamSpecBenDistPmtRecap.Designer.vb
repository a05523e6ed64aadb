<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamSpecBenDistPmtRecap
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents cboSpecBenDist As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtRpt As System.Windows.Forms.DateTimePicker
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboSpecBenDist = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtRpt = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboSpecBenDist
        '
        Me.cboSpecBenDist.Location = New System.Drawing.Point(56, 29)
        Me.cboSpecBenDist.Name = "cboSpecBenDist"
        Me.cboSpecBenDist.Size = New System.Drawing.Size(184, 21)
        Me.cboSpecBenDist.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(56, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Special Benefit District"
        '
        'dtRpt
        '
        Me.dtRpt.CustomFormat = ""
        Me.dtRpt.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtRpt.Location = New System.Drawing.Point(56, 89)
        Me.dtRpt.Name = "dtRpt"
        Me.dtRpt.Size = New System.Drawing.Size(112, 20)
        Me.dtRpt.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Date"
        '
        'MVPparamSpecBenDistPmtRecap
        '
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtRpt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSpecBenDist)
        Me.Name = "MVPparamSpecBenDistPmtRecap"
        Me.Size = New System.Drawing.Size(296, 120)
        Me.ResumeLayout(False)

    End Sub

End Class
