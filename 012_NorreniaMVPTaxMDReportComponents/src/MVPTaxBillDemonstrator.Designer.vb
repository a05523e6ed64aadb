<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPTaxBillDemonstrator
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbBillType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbQueue As System.Windows.Forms.ComboBox
    Friend WithEvents btnPreCalc As System.Windows.Forms.Button
    Friend WithEvents labelStatus As System.Windows.Forms.Label
    Friend WithEvents btnAbort As System.Windows.Forms.Button

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbBillType = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmbQueue = New System.Windows.Forms.ComboBox
        Me.btnPreCalc = New System.Windows.Forms.Button
        Me.labelStatus = New System.Windows.Forms.Label
        Me.btnAbort = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbType
        '
        Me.cmbType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbType.Items.AddRange(New Object() {"real", "comb", "rppy", "advp", "spbd", "sbpu", "sbds", "pers", "pppu"})
        Me.cmbType.Location = New System.Drawing.Point(16, 24)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(128, 23)
        Me.cmbType.TabIndex = 0
        Me.cmbType.Text = "real"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbType)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Select a Tax Bill Type"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "4. Select a Tax Year From Above"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(520, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Tax Bill Demonstration"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbBillType
        '
        Me.cmbBillType.Items.AddRange(New Object() {"15600", "15603", "15604"})
        Me.cmbBillType.Location = New System.Drawing.Point(16, 24)
        Me.cmbBillType.Name = "cmbBillType"
        Me.cmbBillType.Size = New System.Drawing.Size(128, 21)
        Me.cmbBillType.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbBillType)
        Me.GroupBox2.Location = New System.Drawing.Point(176, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 112)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Select a Bill Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbQueue)
        Me.GroupBox3.Location = New System.Drawing.Point(352, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(168, 112)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Select a Print Queue"
        '
        'cmbQueue
        '
        Me.cmbQueue.Items.AddRange(New Object() {"X", "N", "Q"})
        Me.cmbQueue.Location = New System.Drawing.Point(16, 24)
        Me.cmbQueue.Name = "cmbQueue"
        Me.cmbQueue.Size = New System.Drawing.Size(120, 21)
        Me.cmbQueue.TabIndex = 0
        '
        'btnPreCalc
        '
        Me.btnPreCalc.Location = New System.Drawing.Point(24, 224)
        Me.btnPreCalc.Name = "btnPreCalc"
        Me.btnPreCalc.Size = New System.Drawing.Size(480, 32)
        Me.btnPreCalc.TabIndex = 6
        Me.btnPreCalc.Text = "5. Calculate the Schedules for the Bills"
        '
        'labelStatus
        '
        Me.labelStatus.Location = New System.Drawing.Point(16, 296)
        Me.labelStatus.Name = "labelStatus"
        Me.labelStatus.Size = New System.Drawing.Size(496, 56)
        Me.labelStatus.TabIndex = 7
        Me.labelStatus.Text = "Label3"
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(24, 376)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(480, 32)
        Me.btnAbort.TabIndex = 8
        Me.btnAbort.Text = "6. Abort Processing"
        '
        'MVPTaxBillDemonstrator
        '
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.labelStatus)
        Me.Controls.Add(Me.btnPreCalc)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "MVPTaxBillDemonstrator"
        Me.Size = New System.Drawing.Size(528, 432)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
