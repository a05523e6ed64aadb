''' <summary>
''' Fulfils the parameter component contract without contributing anything: ReturnsParameters and
''' ReturnsSql both give False, GetSql gives an empty string, and Parameters only hands back a
''' lazily created or assigned collection without adding keys.
''' </summary>
Public Class MVPPrintingOptions
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "#################################### REPORT GEN REQUIREMENTS ##############################################"
    Private rp As ReportLib.ReportParameters
    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters
            End If
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' False tells the caller not to read Parameters from this component, although the property
    ''' still returns a usable empty collection.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return False
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
#End Region
End Class
