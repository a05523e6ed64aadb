''' <summary>
''' Returns a schedule as a DataSet for a property, tax bill and tax year as of an effective date.
''' </summary>
Public Interface IMvpTaxBillSchedule
    Function GetSchedule(ByVal mPropertyId As Integer, ByVal mTaxBill As Integer, ByVal mTaxYear As Integer, ByVal pEffectiveDate As Date) As DataSet
End Interface
