''' <summary>
''' Supplies a report with start and end dates from mcStart and mcEnd as short date strings, a
''' From…To criteria line built from them, and a single space as the payable tax year. The
''' Parameters getter creates one ReportParameters object on its first read and overwrites these
''' four entries on every read. An object supplied through the setter keeps its other keys. The
''' control returns parameters only, with no SQL and no validation step.
''' </summary>
Public Class MVPOverpay
    Implements IMvpParameterComponent

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Client Code - parameter interface"
    Private rp As ReportLib.ReportParameters

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function
    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters()
            End If
            rp("p_dtStart") = Me.mcStart.Value.ToShortDateString()
            rp("p_dtEnd") = Me.mcEnd.Value.ToShortDateString()
            rp("Criteria", ReportLib.ReportParameters.Types.System) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            rp("PayableTaxYear", ReportLib.ReportParameters.Types.System) = " "
            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function
    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
#End Region

End Class
