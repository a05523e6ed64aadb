' Collects a property-type choice and a date for a report and passes them to the report host
' through IMvpParameterComponent. The radio-button handlers store a numeric type code in
' intPropType. The Parameters getter later reads that code and the date picker, and writes both
' the query parameters and the display text into one shared ReportParameters object. No SQL is
' produced, so the host depends on Parameters alone.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPComResBalance
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
    Private rp As ReportParameters


    ''' <summary>
    ''' Type code read by Parameters: 0 is Commercial and 1 is Residential. It starts at 1, so
    ''' Residential applies if neither radio-button handler runs.
    ''' </summary>
    Private intPropType As Integer = 1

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


    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Each read refills the same object, which is either created here on first use or
            ' supplied through the setter, so later reads overwrite the same keys.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            rp("p_intPropType") = intPropType
            rp("PropType", ReportParameters.Types.System) = intPropType.ToString
            Dim strPType As String
            ' This text begins the Criteria line. For example, code 0 plus the picker's value
            ' gives 'PropertyType = Commercial, Date = ' followed by the short date.
            Select Case intPropType
                Case 0
                    strPType = "PropertyType = Commercial, "
                Case 1
                    strPType = "PropertyType = Residential, "
                Case Else
                    strPType = "PropertyType = All, "
                    ' case unknown.
            End Select


            rp("p_dtImportDate") = mcDate.Value.ToShortDateString
            strPType = strPType & "Date = " & mcDate.Value.ToShortDateString
            rp("Criteria", ReportParameters.Types.System) = strPType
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

    Private Sub rbCommercial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCommercial.CheckedChanged
        intPropType = 0
    End Sub

    Private Sub rbResidential_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbResidential.CheckedChanged
        intPropType = 1
    End Sub


    Private Sub MVPComResBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses ParentForm directly, so the control must already be placed on a form when Load
        ' fires.
        Me.ParentForm.Text = "Residential/Commercial File Maintenance Balance"
    End Sub
End Class
