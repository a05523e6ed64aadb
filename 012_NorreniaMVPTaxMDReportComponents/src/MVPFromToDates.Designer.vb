Partial Class MVPFromToDates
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

    Friend WithEvents calTo As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnMax As System.Windows.Forms.Button
    Friend WithEvents btnToToday As System.Windows.Forms.Button
    Friend WithEvents btnFromToday As System.Windows.Forms.Button
    Friend WithEvents btnMin As System.Windows.Forms.Button
    Private WithEvents calFrom As System.Windows.Forms.MonthCalendar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.calFrom = New System.Windows.Forms.MonthCalendar
        Me.calTo = New System.Windows.Forms.MonthCalendar
        Me.btnMax = New System.Windows.Forms.Button
        Me.btnToToday = New System.Windows.Forms.Button
        Me.btnFromToday = New System.Windows.Forms.Button
        Me.btnMin = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'calFrom
        '
        Me.calFrom.Location = New System.Drawing.Point(8, 16)
        Me.calFrom.MaxDate = New Date(9999, 12, 31, 0, 0, 0, 0)
        Me.calFrom.MaxSelectionCount = 1
        Me.calFrom.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.calFrom.Name = "calFrom"
        Me.calFrom.TabIndex = 0
        '
        'calTo
        '
        Me.calTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calTo.Location = New System.Drawing.Point(8, 16)
        Me.calTo.MaxSelectionCount = 1
        Me.calTo.Name = "calTo"
        Me.calTo.TabIndex = 1
        '
        'btnMax
        '
        Me.btnMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMax.Location = New System.Drawing.Point(160, 208)
        Me.btnMax.Name = "btnMax"
        Me.btnMax.Size = New System.Drawing.Size(88, 32)
        Me.btnMax.TabIndex = 4
        Me.btnMax.Text = "Maximum"
        '
        'btnToToday
        '
        Me.btnToToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToToday.Location = New System.Drawing.Point(8, 208)
        Me.btnToToday.Name = "btnToToday"
        Me.btnToToday.Size = New System.Drawing.Size(88, 32)
        Me.btnToToday.TabIndex = 5
        Me.btnToToday.Text = "Today"
        '
        'btnFromToday
        '
        Me.btnFromToday.Location = New System.Drawing.Point(152, 208)
        Me.btnFromToday.Name = "btnFromToday"
        Me.btnFromToday.Size = New System.Drawing.Size(96, 32)
        Me.btnFromToday.TabIndex = 6
        Me.btnFromToday.Text = "Today"
        '
        'btnMin
        '
        Me.btnMin.Location = New System.Drawing.Point(8, 208)
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(88, 32)
        Me.btnMin.TabIndex = 7
        Me.btnMin.Text = "Minimum"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.calFrom)
        Me.GroupBox1.Controls.Add(Me.btnMin)
        Me.GroupBox1.Controls.Add(Me.btnFromToday)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 248)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "From"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.calTo)
        Me.GroupBox2.Controls.Add(Me.btnToToday)
        Me.GroupBox2.Controls.Add(Me.btnMax)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(264, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 248)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "To"
        '
        'MVPFromToDates
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "MVPFromToDates"
        Me.Size = New System.Drawing.Size(528, 264)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
