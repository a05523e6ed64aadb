Partial Public Class Warning
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Warning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows when the update started. DoEvents lets the label paint before the update blocks.
        labTime.Text = "Started at " & Now.ToLongTimeString
        Application.DoEvents()
    End Sub

End Class
