Partial Class frmReportViewer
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
    Friend WithEvents viewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuLandscape As System.Windows.Forms.MenuItem
    Friend WithEvents menuPortrait As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.viewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.menuLandscape = New System.Windows.Forms.MenuItem
        Me.menuPortrait = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'viewer1
        '
        Me.viewer1.ActiveViewIndex = -1
        Me.viewer1.DisplayGroupTree = False
        Me.viewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.viewer1.Location = New System.Drawing.Point(0, 0)
        Me.viewer1.Name = "viewer1"
        Me.viewer1.ReportSource = Nothing
        Me.viewer1.ShowCloseButton = False
        Me.viewer1.ShowGroupTreeButton = False
        Me.viewer1.ShowRefreshButton = False
        Me.viewer1.Size = New System.Drawing.Size(792, 573)
        Me.viewer1.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuLandscape, Me.menuPortrait})
        Me.MenuItem1.Text = "&Format"
        '
        'menuLandscape
        '
        Me.menuLandscape.Index = 0
        Me.menuLandscape.RadioCheck = True
        Me.menuLandscape.Text = "&Landscape"
        '
        'menuPortrait
        '
        Me.menuPortrait.Index = 1
        Me.menuPortrait.RadioCheck = True
        Me.menuPortrait.Text = "&Portrait"
        '
        'frmReportViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.viewer1)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmReportViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Viewer"
        Me.ResumeLayout(False)

    End Sub

End Class
