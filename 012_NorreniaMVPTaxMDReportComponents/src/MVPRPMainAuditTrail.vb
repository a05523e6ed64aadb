' A user control that gives an audit-trail report its parameters rather than SQL. Each read of
' Parameters copies the two picker dates into one stored ReportParameters object and builds
' prompt-only text from them.
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPRPMainAuditTrail
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Kept between calls. An object assigned through the Parameters setter is reused, and its date
    ''' and prompt entries are overwritten on the next read.
    ''' </summary>
    Dim rp As ReportParameters
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#Region " Windows Form Designer generated code "

    Public Overloads Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Overloads Function GetSql() As String Implements IMvpParameterComponent.GetSql
        ' Matches ReturnsSql being False: this control supplies no SQL.
        Return Nothing
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If IsNothing(rp) Then 'lazy instantiation
                rp = New ReportParameters()
            End If
            ' Dates are stored as strings in the current culture's short date format, and the
            ' prompt text below is built from those strings.
            rp("p_dtStart") = mcStart.Value.ToShortDateString
            rp("p_dtEnd") = mcEnd.Value.ToShortDateString

            rp("Criteria", ReportParameters.Types.PromptOnly) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            rp("CountyName", ReportParameters.Types.PromptOnly) = "From " & rp("p_dtStart") & " To " & rp("p_dtEnd")
            ' The tax year prompt is set to a single space rather than left unset.
            rp("PayableTaxYear", ReportParameters.Types.PromptOnly) = " "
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
#End Region

End Class
