' Provides a parameter component with no inputs of its own: it returns itself as the hosting
' control, supplies parameters but no SQL, and its Parameters getter returns a ReportParameters
' collection with PayableTaxYear set to a single space.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.ReportLib
Public Class MVPparamBlank
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private rp As ReportParameters
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql

    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Created on first read, so the getter never returns Nothing.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            ' Rewritten on every read, even over a collection assigned through the setter.
            rp("PayableTaxYear", 1) = " "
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
End Class
