' Collects a start date and an end date for a report and returns them through
' IMvpParameterComponent. When the host reads Parameters, both dates are written as short date
' strings into one reused ReportParameters object, together with display entries. GetSql returns
' Nothing because ReturnsSql reports False.
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPDistOverpay
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    Private rp As ReportParameters
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        'not used here.
        Return Nothing
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Created on the first read unless the setter supplied one; each later read overwrites
            ' the same keys.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            rp("p_dtStart") = mcStart.Value.ToShortDateString
            rp("p_dtEnd") = mcEnd.Value.ToShortDateString
            ' Built from the values just stored, so the display text matches the query parameters:
            ' 'From ' start ' To ' end, in short date form.
            rp("Criteria", ReportParameters.Types.System) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            rp("PayableTaxYear", ReportParameters.Types.System) = " "
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub lblStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblStart.Click

    End Sub
End Class
