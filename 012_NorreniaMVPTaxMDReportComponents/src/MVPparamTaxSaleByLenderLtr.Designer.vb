<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVPparamTaxSaleByLenderLtr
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbLenderName As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbRetAdd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbLetterText As System.Windows.Forms.TextBox
    Friend WithEvents tbSenderTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbSenderName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbLenderAdr As System.Windows.Forms.TextBox
    Friend WithEvents tbretPhNum As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbRetRoomNum As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbLenderName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbRetAdd = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbLetterText = New System.Windows.Forms.TextBox
        Me.tbSenderTitle = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbSenderName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbLenderAdr = New System.Windows.Forms.TextBox
        Me.tbretPhNum = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.tbRetRoomNum = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmbLenderName
        '
        Me.cmbLenderName.Location = New System.Drawing.Point(368, 109)
        Me.cmbLenderName.Name = "cmbLenderName"
        Me.cmbLenderName.Size = New System.Drawing.Size(328, 21)
        Me.cmbLenderName.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(368, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 23)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Lender Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbRetAdd
        '
        Me.tbRetAdd.AcceptsReturn = True
        Me.tbRetAdd.AcceptsTab = True
        Me.tbRetAdd.Location = New System.Drawing.Point(16, 172)
        Me.tbRetAdd.Multiline = True
        Me.tbRetAdd.Name = "tbRetAdd"
        Me.tbRetAdd.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbRetAdd.Size = New System.Drawing.Size(328, 106)
        Me.tbRetAdd.TabIndex = 43
        Me.tbRetAdd.Text = ""
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(264, 23)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Return Address :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(528, 23)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Letter Text:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbLetterText
        '
        Me.tbLetterText.AcceptsReturn = True
        Me.tbLetterText.AcceptsTab = True
        Me.tbLetterText.Location = New System.Drawing.Point(16, 320)
        Me.tbLetterText.Multiline = True
        Me.tbLetterText.Name = "tbLetterText"
        Me.tbLetterText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbLetterText.Size = New System.Drawing.Size(672, 184)
        Me.tbLetterText.TabIndex = 45
        Me.tbLetterText.Text = ""
        '
        'tbSenderTitle
        '
        Me.tbSenderTitle.Location = New System.Drawing.Point(424, 520)
        Me.tbSenderTitle.Name = "tbSenderTitle"
        Me.tbSenderTitle.Size = New System.Drawing.Size(272, 20)
        Me.tbSenderTitle.TabIndex = 49
        Me.tbSenderTitle.Tag = ""
        Me.tbSenderTitle.Text = ""
        Me.tbSenderTitle.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(352, 512)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 38)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Sender Title:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbSenderName
        '
        Me.tbSenderName.Location = New System.Drawing.Point(96, 520)
        Me.tbSenderName.Name = "tbSenderName"
        Me.tbSenderName.Size = New System.Drawing.Size(248, 20)
        Me.tbSenderName.TabIndex = 47
        Me.tbSenderName.Tag = ""
        Me.tbSenderName.Text = ""
        Me.tbSenderName.WordWrap = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 512)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 38)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Sender Name:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(368, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(264, 23)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "Lender Address :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbLenderAdr
        '
        Me.tbLenderAdr.AcceptsReturn = True
        Me.tbLenderAdr.AcceptsTab = True
        Me.tbLenderAdr.Location = New System.Drawing.Point(368, 172)
        Me.tbLenderAdr.Multiline = True
        Me.tbLenderAdr.Name = "tbLenderAdr"
        Me.tbLenderAdr.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbLenderAdr.Size = New System.Drawing.Size(328, 106)
        Me.tbLenderAdr.TabIndex = 51
        Me.tbLenderAdr.Text = ""
        '
        'tbretPhNum
        '
        Me.tbretPhNum.Location = New System.Drawing.Point(16, 48)
        Me.tbretPhNum.MaxLength = 15
        Me.tbretPhNum.Name = "tbretPhNum"
        Me.tbretPhNum.Size = New System.Drawing.Size(328, 20)
        Me.tbretPhNum.TabIndex = 55
        Me.tbretPhNum.Tag = ""
        Me.tbretPhNum.Text = ""
        Me.tbretPhNum.WordWrap = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(336, 23)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "Return Phone Number:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbRetRoomNum
        '
        Me.tbRetRoomNum.Location = New System.Drawing.Point(16, 110)
        Me.tbRetRoomNum.Name = "tbRetRoomNum"
        Me.tbRetRoomNum.Size = New System.Drawing.Size(328, 20)
        Me.tbRetRoomNum.TabIndex = 53
        Me.tbRetRoomNum.Tag = ""
        Me.tbRetRoomNum.Text = ""
        Me.tbRetRoomNum.WordWrap = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(328, 23)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Return Room Number:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'MVPparamTaxSaleByLenderLtr
        '
        Me.Controls.Add(Me.tbretPhNum)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tbRetRoomNum)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tbLenderAdr)
        Me.Controls.Add(Me.tbSenderTitle)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbSenderName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbLetterText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbRetAdd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbLenderName)
        Me.Name = "MVPparamTaxSaleByLenderLtr"
        Me.Size = New System.Drawing.Size(712, 568)
        Me.ResumeLayout(False)

    End Sub

End Class
