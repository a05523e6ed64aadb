<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamFindScreenResults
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OwnerTextbox As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.OwnerTextbox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Owner Name (e.g. Smit*)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OwnerTextbox
        '
        Me.OwnerTextbox.Location = New System.Drawing.Point(184, 16)
        Me.OwnerTextbox.Name = "OwnerTextbox"
        Me.OwnerTextbox.Size = New System.Drawing.Size(168, 20)
        Me.OwnerTextbox.TabIndex = 1
        Me.OwnerTextbox.Text = ""
        '
        'MVPparamFindScreenResults
        '
        Me.Controls.Add(Me.OwnerTextbox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MVPparamFindScreenResults"
        Me.Size = New System.Drawing.Size(368, 48)
        Me.ResumeLayout(False)

    End Sub

End Class
