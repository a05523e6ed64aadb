' An audit-trail filter control built from property-type radio buttons and a date. Each read of
' Parameters rewrites the same ReportParameters from the current choice and date, adding a
' readable Criteria string. Unlike the sibling controls, it reports that it returns parameters.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPComResAudit
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Dim rp As ReportParameters
    ''' <summary>
    ''' Holds 0 until a radio handler runs; 0 maps to Commercial and 1 to Residential in Parameters.
    ''' </summary>
    Dim intPropType As Integer = 0
    Public Function GetBase() As System.Windows.Forms.UserControl Implements Global.Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements Global.Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent.GetSql
        ' Returns Nothing rather than an empty string.
        Return Nothing
    End Function

    Public Property Parameters() As Global.Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements Global.Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            ' The same property type goes out twice, once as the raw value and once as a string
            ' under PropType.
            rp("p_intPropType") = intPropType
            rp("PropType", ReportParameters.Types.String) = intPropType.ToString
            Dim sPropType As String
            Select Case intPropType
                Case 0
                    sPropType = "PropertyType = Commercial, "
                Case 1
                    sPropType = "PropertyType = Residential, "
                ' No shown code assigns a value other than 0 or 1, so the All text needs
                ' intPropType set some other way.
                Case Else
                    sPropType = "PropertyType = All, "
            End Select

            ' For intPropType 1, the Criteria string becomes "PropertyType = Residential, Date = "
            ' followed by the short date form of mcDate.Value.
            rp("p_dtImportDate") = mcDate.Value()
            sPropType = sPropType & "Date = " & mcDate.Value.ToShortDateString
            rp("Criteria", ReportParameters.Types.String) = sPropType
            rp("PayableTaxYear", ReportParameters.Types.String) = " "

            Return rp

        End Get
        Set(ByVal Value As Global.Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements Global.Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements Global.Norrenia.MVPTax.MD.ReportComponents.IMvpParameterComponent.ReturnsSql
        Return False
    End Function


    ''' <summary>
    ''' Neither handler checks the Checked property, so either button's event, including when it is
    ''' unchecked, sets the value, and the last handler to run decides it.
    ''' </summary>
    Private Sub rbCommercial_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCommercial.CheckedChanged
        intPropType = 0
    End Sub

    Private Sub rbResidential_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbResidential.CheckedChanged
        intPropType = 1
    End Sub

    Private Sub MVPComResAudit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ParentForm is Nothing when the control is not hosted on a form, and this line would then
        ' throw.
        Me.ParentForm.Text = "Residential/Commercial File Maintenance Audit Trail"
    End Sub
End Class
