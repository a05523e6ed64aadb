''' <summary>
''' Collects a start date, an end date and a change-date type for a report and hands them out
''' through the Parameters property, the component's only output since ReturnsParameters is True and
''' ReturnsSql is False. The radio-button handlers store the date type in intDateType. The
''' Parameters getter writes the dates, the type and a readable Criteria line into one
''' ReportParameters object that is kept between calls.
''' </summary>
Public Class MVPPARPFileMaintChangeSh
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

#Region "#################################### REPORT GEN REQUIREMENTS ##############################################"
    Private rp As ReportLib.ReportParameters
    Private intDateType As Integer = 0
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' The object is created on first read and reused afterwards, so each read overwrites
            ' the same keys in the same object; the setter replaces it outright.
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters
            End If
            rp("p_dtStart") = mcStart.Value.ToShortDateString
            rp("p_dtEnd") = mcEnd.Value.ToShortDateString
            ' The getter sets the type to 1 itself before storing it, so p_intDateType is written
            ' as 1 and the Effective Date wording below is the branch taken, whichever radio
            ' handler last ran.
            intDateType = 1
            rp("p_intDateType") = intDateType
            Dim s As String
            If intDateType = 1 Then
                s = " Change Date Type = Effective Date "
            Else
                s = " Change Date Type = Change Date "
            End If
            rp("Criteria", ReportLib.ReportParameters.Types.CStr) = _
                  "From " & rp("p_dtStart") & " To " & rp("p_dtEnd") & s
            rp("PayableTaxYear", ReportLib.ReportParameters.Types.CStr) = " "
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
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

    Private Sub rbChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbChange.CheckedChanged
        intDateType = 0
    End Sub

    Private Sub rbEffective_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEffective.CheckedChanged
        intDateType = 1
    End Sub
End Class
