' A user control that supplies only a tax year to a parameter-driven report, read from the host
' form's cmbTaxYear combo, which it enables on load. Parameters parses that year and derives from
' it an effective-year number and a payable-year label. It writes them under both p-prefixed and
' plain names. ReturnsParameters always agrees, and no SQL is produced.
Option Explicit On
Imports System.Windows.Forms

Public Class MVPTaxYearOnly
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Assigned in Load from the host form; stays Nothing if the host has no cmbTaxYear.
    ''' </summary>
    Protected TaxYearCombo As ComboBox

    Private rp As MVPTax.MD.ReportLib.ReportParameters

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub MVPTaxYearOnly_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            TaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch
            ' no cmbTaxYear combo on form..
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & vbCrLf _
            & "component on an incorrect form that does not have a tax year" & vbCrLf _
            & "combobox called cmbTaxYear.")
        End Try
    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then rp = New MVPTax.MD.ReportLib.ReportParameters
            ' CInt throws on empty or non-numeric text, and nothing here catches it.
            Dim taxYear As Integer = CInt(TaxYearCombo.Text)
            ' For 2020 this gives 2020 * 100000 + 99999 = 202099999; the product is computed as
            ' Integer before widening, which fits for four-digit years.
            Dim effectiveTaxYear As Long = taxYear * 100000 + 99999
            rp("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = "Tax Year = " & taxYear
            ' For 2020 the label reads "2019 Pay 2020".
            rp("PayableTaxYear", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = String.Format("{0} Pay {1}", taxYear - 1, taxYear)
            ' Each value goes in twice, with and without the "p" prefix, so the report can use
            ' either name.
            rp("pEffTaxYear") = effectiveTaxYear
            rp("pTaxYear") = taxYear
            rp("EffTaxYear") = effectiveTaxYear    ' cr w/o the p
            rp("TaxYear") = taxYear
            Return rp
        End Get
        Set(ByVal Value As MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' No check is made, so a bad year shows up only as the CInt exception in Parameters.
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

End Class
