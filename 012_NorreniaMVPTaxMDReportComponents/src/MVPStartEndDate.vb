' Wraps two date pickers in a user control that a report host can hold through
' IMvpParameterComponent; callers read the dates through GetStartDate and GetEndDate, while the
' interface members report that the control supplies neither parameters nor SQL.
Imports Norrenia.MVPTax.MD.ReportLib

Partial Public Class MVPStartEndDate
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Created on the first read of Parameters when nothing was set, so that getter never returns
    ''' Nothing.
    ''' </summary>
    Private rp As ReportParameters

    ''' <summary>
    ''' Returns the picker value with its time of day; nothing here checks it against the end date.
    ''' </summary>
    Public Function GetStartDate() As Date

        Return StartDateTimePicker.Value

    End Function

    Public Function GetEndDate() As Date

        Return EndDateTimePicker.Value

    End Function

#Region "Implements IMVPParameterComponent "

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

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
