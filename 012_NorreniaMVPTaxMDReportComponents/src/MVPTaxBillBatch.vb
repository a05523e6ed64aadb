' Passes a single batch id, typed into tbBatchId, to a report as pBatchId along with a matching
' Criteria line; nothing is validated, so ReturnsParameters always accepts.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPTaxBillBatch
    Implements IMvpParameterComponent

#Region "Member Variables"
    Private rp As ReportParameters
#End Region

#Region "Public Methods"
    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If

            Try
                ' CInt rounds decimal text, so "12.6" gives 13; empty, non-numeric or out-of-range
                ' text falls to the catch and becomes 0.
                rp("pBatchId") = CInt(Me.tbBatchId.Text)
            Catch
                rp("pBatchId") = 0
            End Try


            ' Add the criteria
            Dim tmpCriteria As String
            ' Built from the stored value, so the header shows "Batch Id = 0" when the text could
            ' not be converted.
            tmpCriteria = "Batch Id = " & rp("pBatchId")


            ' add test criteria to the report object
            rp("Criteria", ReportParameters.Types.Report) = tmpCriteria
            Return rp
        End Get

        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set

    End Property

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
#End Region

End Class
