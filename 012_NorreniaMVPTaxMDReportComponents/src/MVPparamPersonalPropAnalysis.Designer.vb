<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamPersonalPropAnalysis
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
    Friend WithEvents DetailRBtn As System.Windows.Forms.RadioButton
    Friend WithEvents SummaryRBtn As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DetailRBtn = New System.Windows.Forms.RadioButton
        Me.SummaryRBtn = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'DetailRBtn
        '
        Me.DetailRBtn.Enabled = False
        Me.DetailRBtn.Location = New System.Drawing.Point(56, 44)
        Me.DetailRBtn.Name = "DetailRBtn"
        Me.DetailRBtn.Size = New System.Drawing.Size(152, 24)
        Me.DetailRBtn.TabIndex = 0
        Me.DetailRBtn.Text = "Detail Analysis Report"
        '
        'SummaryRBtn
        '
        Me.SummaryRBtn.Checked = True
        Me.SummaryRBtn.Location = New System.Drawing.Point(56, 88)
        Me.SummaryRBtn.Name = "SummaryRBtn"
        Me.SummaryRBtn.Size = New System.Drawing.Size(152, 40)
        Me.SummaryRBtn.TabIndex = 2
        Me.SummaryRBtn.TabStop = True
        Me.SummaryRBtn.Text = "Summary Analysis Report"
        '
        'MVPparamPersonalPropAnalysis
        '
        Me.Controls.Add(Me.SummaryRBtn)
        Me.Controls.Add(Me.DetailRBtn)
        Me.Name = "MVPparamPersonalPropAnalysis"
        Me.Size = New System.Drawing.Size(372, 232)
        Me.ResumeLayout(False)

    End Sub

End Class
