<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTaxBillSmall
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents labelStatus As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents gbAdmin As System.Windows.Forms.GroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labelStatus = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.gbAdmin = New System.Windows.Forms.GroupBox
        Me.gbAdmin.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelStatus
        '
        Me.labelStatus.Location = New System.Drawing.Point(16, 24)
        Me.labelStatus.Name = "labelStatus"
        Me.labelStatus.Size = New System.Drawing.Size(360, 64)
        Me.labelStatus.TabIndex = 0
        Me.labelStatus.Text = "Print Status"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(216, 96)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(160, 40)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Print All Open Bills"
        '
        'gbAdmin
        '
        Me.gbAdmin.Controls.Add(Me.labelStatus)
        Me.gbAdmin.Controls.Add(Me.btnPrint)
        Me.gbAdmin.Location = New System.Drawing.Point(8, 8)
        Me.gbAdmin.Name = "gbAdmin"
        Me.gbAdmin.Size = New System.Drawing.Size(384, 144)
        Me.gbAdmin.TabIndex = 2
        Me.gbAdmin.TabStop = False
        Me.gbAdmin.Text = "Print Tax Bill"
        '
        'ucTaxBillSmall
        '
        Me.Controls.Add(Me.gbAdmin)
        Me.Name = "ucTaxBillSmall"
        Me.Size = New System.Drawing.Size(400, 160)
        Me.gbAdmin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
