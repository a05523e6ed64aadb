''' <summary>
''' Changes a property's status for a tax year, given the new and old status codes, and returns a
''' Boolean.
''' </summary>
Public Interface IMvpStatusChange
    Function Change(ByVal mTaxYear As Integer, ByVal mPropertyId As Integer, ByVal mNewStatus As Integer, ByVal mOldStatus As Integer) As Boolean
End Interface
