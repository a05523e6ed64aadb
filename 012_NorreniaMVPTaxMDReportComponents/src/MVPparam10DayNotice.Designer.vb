<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparam10DayNotice
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PropNumTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SenderNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SenderTitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CheckNumberComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CheckMessageLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.PropNumTextbox = New System.Windows.Forms.TextBox
        Me.SenderNameTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SenderTitleTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckNumberComboBox = New System.Windows.Forms.ComboBox
        Me.CheckMessageLabel = New System.Windows.Forms.Label
        Me.cboPropertyType = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Property Number:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PropNumTextbox
        '
        Me.PropNumTextbox.Location = New System.Drawing.Point(192, 60)
        Me.PropNumTextbox.Name = "PropNumTextbox"
        Me.PropNumTextbox.Size = New System.Drawing.Size(148, 20)
        Me.PropNumTextbox.TabIndex = 2
        Me.PropNumTextbox.Text = ""
        '
        'SenderNameTextBox
        '
        Me.SenderNameTextBox.Location = New System.Drawing.Point(192, 92)
        Me.SenderNameTextBox.Name = "SenderNameTextBox"
        Me.SenderNameTextBox.Size = New System.Drawing.Size(148, 20)
        Me.SenderNameTextBox.TabIndex = 3
        Me.SenderNameTextBox.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Sender Name:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SenderTitleTextBox
        '
        Me.SenderTitleTextBox.Location = New System.Drawing.Point(192, 124)
        Me.SenderTitleTextBox.Name = "SenderTitleTextBox"
        Me.SenderTitleTextBox.Size = New System.Drawing.Size(148, 20)
        Me.SenderTitleTextBox.TabIndex = 5
        Me.SenderTitleTextBox.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sender Title:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckNumberComboBox
        '
        Me.CheckNumberComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CheckNumberComboBox.Enabled = False
        Me.CheckNumberComboBox.Location = New System.Drawing.Point(96, 212)
        Me.CheckNumberComboBox.Name = "CheckNumberComboBox"
        Me.CheckNumberComboBox.Size = New System.Drawing.Size(252, 21)
        Me.CheckNumberComboBox.TabIndex = 6
        '
        'CheckMessageLabel
        '
        Me.CheckMessageLabel.Location = New System.Drawing.Point(12, 184)
        Me.CheckMessageLabel.Name = "CheckMessageLabel"
        Me.CheckMessageLabel.Size = New System.Drawing.Size(336, 28)
        Me.CheckMessageLabel.TabIndex = 7
        Me.CheckMessageLabel.Text = "This property has multiple checks. Please choose the check."
        Me.CheckMessageLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckMessageLabel.Visible = False
        '
        'cboPropertyType
        '
        Me.cboPropertyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPropertyType.Items.AddRange(New Object() {"", "Real Property", "Personal Property", "Utility Property"})
        Me.cboPropertyType.Location = New System.Drawing.Point(192, 24)
        Me.cboPropertyType.Name = "cboPropertyType"
        Me.cboPropertyType.Size = New System.Drawing.Size(148, 21)
        Me.cboPropertyType.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Property Type:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MVPparam10DayNotice
        '
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboPropertyType)
        Me.Controls.Add(Me.CheckMessageLabel)
        Me.Controls.Add(Me.CheckNumberComboBox)
        Me.Controls.Add(Me.SenderTitleTextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SenderNameTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PropNumTextbox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MVPparam10DayNotice"
        Me.Size = New System.Drawing.Size(436, 312)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboPropertyType As System.Windows.Forms.ComboBox

End Class
