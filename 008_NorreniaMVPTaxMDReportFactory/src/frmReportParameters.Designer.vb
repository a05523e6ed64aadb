Partial Class frmReportParameters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents panelButtons As System.Windows.Forms.Panel
    Friend WithEvents panelParms As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmbTaxYear As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.panelButtons = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbTaxYear = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.panelParms = New System.Windows.Forms.Panel
        Me.panelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelButtons
        '
        Me.panelButtons.Controls.Add(Me.Label1)
        Me.panelButtons.Controls.Add(Me.cmbTaxYear)
        Me.panelButtons.Controls.Add(Me.btnCancel)
        Me.panelButtons.Controls.Add(Me.btnOK)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelButtons.Location = New System.Drawing.Point(0, 325)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(512, 80)
        Me.panelButtons.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tax Year:"
        '
        'cmbTaxYear
        '
        Me.cmbTaxYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxYear.Enabled = False
        Me.cmbTaxYear.Location = New System.Drawing.Point(72, 12)
        Me.cmbTaxYear.Name = "cmbTaxYear"
        Me.cmbTaxYear.Size = New System.Drawing.Size(121, 21)
        Me.cmbTaxYear.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(152, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(8, 40)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(128, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK -View Report"
        '
        'panelParms
        '
        Me.panelParms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelParms.Location = New System.Drawing.Point(0, 0)
        Me.panelParms.Name = "panelParms"
        Me.panelParms.Size = New System.Drawing.Size(512, 325)
        Me.panelParms.TabIndex = 0
        '
        'frmReportParameters
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 405)
        Me.Controls.Add(Me.panelParms)
        Me.Controls.Add(Me.panelButtons)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportParameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Parameters"
        Me.TopMost = True
        Me.panelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
