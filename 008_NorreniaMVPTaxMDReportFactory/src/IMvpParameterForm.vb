Imports System.Data
Imports Norrenia.MVPTax.MD.ReportComponents
Imports Norrenia.MVPTax.MD.ReportLib.ReportParameters
Imports Norrenia.MVPTax.MD.ReportLib.ReportParameter
''' <summary>
''' Because rp is passed ByRef, the form can replace the caller's parameter set outright.
''' </summary>
Public Interface IMvpParameterForm
    'used to link the form to the display control and allow the form to re-call the control when changes are made
    Sub Initialize(ByVal dr As DataRow, ByVal factory As ReportFactory, ByVal control As IMvpParameterComponent, ByRef rp As ReportParameters)
End Interface
