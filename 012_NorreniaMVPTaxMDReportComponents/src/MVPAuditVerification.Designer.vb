Partial Class MVPAuditVerification
    Inherits System.Windows.Forms.UserControl

    'Component overrides dispose to clean up the component list.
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

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbCodes As System.Windows.Forms.ListBox
    Friend WithEvents labCount As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbCodes = New System.Windows.Forms.ListBox
        Me.labCount = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbCodes)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 480)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select a Bill Batch"
        '
        'lbCodes
        '
        Me.lbCodes.Location = New System.Drawing.Point(16, 24)
        Me.lbCodes.Name = "lbCodes"
        Me.lbCodes.Size = New System.Drawing.Size(424, 446)
        Me.lbCodes.TabIndex = 3
        '
        'labCount
        '
        Me.labCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labCount.Location = New System.Drawing.Point(32, 528)
        Me.labCount.Name = "labCount"
        Me.labCount.Size = New System.Drawing.Size(440, 23)
        Me.labCount.TabIndex = 22
        Me.labCount.Text = "There are 0 Batches to Choose."
        '
        'MVPAuditVerification
        '
        Me.Controls.Add(Me.labCount)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "MVPAuditVerification"
        Me.Size = New System.Drawing.Size(496, 568)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
