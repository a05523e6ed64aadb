Partial Class MVPSpecialAssessment
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnRightAll As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnLeftAll As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRightAll = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnLeft = New System.Windows.Forms.Button
        Me.btnLeftAll = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ListBox2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(368, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(276, 116)
        Me.Panel2.TabIndex = 16
        '
        'ListBox2
        '
        Me.ListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox2.Location = New System.Drawing.Point(0, 0)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox2.Size = New System.Drawing.Size(276, 108)
        Me.ListBox2.Sorted = True
        Me.ListBox2.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRightAll)
        Me.Panel1.Controls.Add(Me.btnRight)
        Me.Panel1.Controls.Add(Me.btnLeft)
        Me.Panel1.Controls.Add(Me.btnLeftAll)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(248, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(120, 116)
        Me.Panel1.TabIndex = 15
        '
        'btnRightAll
        '
        Me.btnRightAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRightAll.Location = New System.Drawing.Point(32, 12)
        Me.btnRightAll.Name = "btnRightAll"
        Me.btnRightAll.Size = New System.Drawing.Size(56, 20)
        Me.btnRightAll.TabIndex = 8
        Me.btnRightAll.Text = "All -->"
        '
        'btnRight
        '
        Me.btnRight.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRight.Location = New System.Drawing.Point(32, 36)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(56, 20)
        Me.btnRight.TabIndex = 6
        Me.btnRight.Text = "-->"
        '
        'btnLeft
        '
        Me.btnLeft.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnLeft.Location = New System.Drawing.Point(32, 60)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(56, 20)
        Me.btnLeft.TabIndex = 7
        Me.btnLeft.Text = "<--"
        '
        'btnLeftAll
        '
        Me.btnLeftAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnLeftAll.Location = New System.Drawing.Point(32, 84)
        Me.btnLeftAll.Name = "btnLeftAll"
        Me.btnLeftAll.Size = New System.Drawing.Size(56, 20)
        Me.btnLeftAll.TabIndex = 9
        Me.btnLeftAll.Text = "<-- All"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(240, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 116)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(240, 108)
        Me.ListBox1.TabIndex = 13
        '
        'MVPSpecialAssessment
        '
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.ListBox1)
        Me.Name = "MVPSpecialAssessment"
        Me.Size = New System.Drawing.Size(644, 116)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
