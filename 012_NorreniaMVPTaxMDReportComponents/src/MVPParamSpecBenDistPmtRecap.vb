' Supplies report parameters for a special benefit district payment recap. On Load the date picker
' is set to yesterday at midnight. On first Enter the district combo is bound to names and fund
' IDs read through the parent form's factory connection. The Parameters getter then writes the
' selected fund ID, the date as short-date text and a criteria caption into one lazily created
' collection.
#Region "Imports"

Imports System.Windows.Forms
Imports Norrenia.MVPTax.MD.ReportLib

#End Region

Public Class MVPparamSpecBenDistPmtRecap
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
    Private mRP As ReportParameters

    Protected cboTaxYearCombo As System.Windows.Forms.ComboBox

    Private mTaxYearSet As Boolean

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return False
    End Function


    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' The same collection is reused on every read and these three keys are overwritten
            ' each time, so other keys set through the setter stay in place.
            If mRP Is Nothing Then mRP = New ReportParameters
            mRP("p_SpecBenFundID") = cboSpecBenDist.SelectedValue
            mRP("p_dtRpt") = dtRpt.Value.ToShortDateString()
            mRP("Criteria", ReportParameters.Types.[String]) = "Special Benefit District Selected: " & cboSpecBenDist.Text
            Return mRP
        End Get
        Set(ByVal Value As ReportParameters)
            mRP = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function


    ''' <summary>
    ''' Handles Enter, not Load; the query runs and the combo is bound the first time the control
    ''' gains focus.
    ''' </summary>
    Private Sub MVPparamSpecBenDistPmtRecap_OnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' DataSource is set only as the last step, so once binding succeeds later Enter events
        ' skip the query; a failed Fill leaves it Nothing and the next Enter tries again.
        If cboSpecBenDist.DataSource IsNot Nothing Then Exit Sub
        Dim aReportFactory As IReportFactory = CType(Me.ParentForm, Object).FactoryCallback
        Dim aSQL As String
        Dim aConnection As OracleClient.OracleConnection = aReportFactory.DataConnection
        aSQL = "Select distinct mLongName, mFundID from t_reporttaxsetdetails " & _
                "where mfundid in (9103, 9144, 9145, 9146) " & _
                "order by mLongName"
        Dim Adp As New OracleClient.OracleDataAdapter(aSQL, aConnection)
        Dim DS As New DataSet
        Adp.Fill(DS, "SPECBENDISTTBL")
        cboSpecBenDist.ValueMember = "MFUNDID"
        cboSpecBenDist.DisplayMember = "MLONGNAME"
        cboSpecBenDist.DataSource = DS.Tables("SPECBENDISTTBL")


    End Sub

    Private Sub MVPparamSpecBenDistPmtRecap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtRpt.Value = DateTime.Now.AddDays(-1)
        ' Round-tripping through short-date text drops the time, so 14:30 yesterday becomes 00:00
        ' yesterday.
        dtRpt.Value = CDate(dtRpt.Value.ToShortDateString)
    End Sub

End Class
