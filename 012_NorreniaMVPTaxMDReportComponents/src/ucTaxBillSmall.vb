' Small user control that wraps a group box, a status label and a print button. Its properties
' read and write those child controls' text and enabled state directly, with no stored copies. A
' button click is passed on as the Print event.
Imports System.Diagnostics
Public Class ucTaxBillSmall
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' If designer initialization throws, the error is only written to trace output and
            ' construction still completes, so later property calls may find child controls
            ' uncreated.
            Trace.WriteLine(ex.ToString)
        End Try

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Delegate Sub PrintEventHandler(ByVal Sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised only from the button click, with this control as sender rather than the button.
    ''' </summary>
    Public Event Print As PrintEventHandler

#Region "Properties"

    ''' <summary>
    ''' Reads and sets the group box's enabled state, not the user control's own.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return gbAdmin.Enabled
        End Get
        Set(ByVal Value As Boolean)
            gbAdmin.Enabled = Value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return labelStatus.Text
        End Get
        Set(ByVal Value As String)
            labelStatus.Text = Value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return btnPrint.Text
        End Get
        Set(ByVal Value As String)
            btnPrint.Text = Value
        End Set
    End Property

    Public Property GroupBoxLabel() As String
        Get
            Return gbAdmin.Text
        End Get
        Set(ByVal Value As String)
            gbAdmin.Text = Value
        End Set
    End Property

#End Region

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        RaiseEvent Print(Me, e)
    End Sub

End Class
