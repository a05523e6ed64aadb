' A placeholder parameter control: it only returns itself through GetBase and lazily holds a
' ReportParameters object, reporting that it supplies no parameters and no SQL.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPChooseTaxYears
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' Stays Nothing until Parameters is read, when an empty ReportParameters is created, or until
    ''' a caller assigns one.
    ''' </summary>
    Dim rp As ReportParameters
    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Return rp
        End Get
        Set(ByVal Value As ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' Both Returns functions answer False and GetSql returns an empty string.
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

End Class
