' Collects report parameters for an adjustment summary from a panel hosted on a parent form, which
' must supply a tax year combo box. On load it fills the property type list, and on entering the
' panel it adds an "All" choice to the parent's tax year combo. The Parameters getter reads the
' date range, tax year, property type and sort options into one cached ReportParameters object and
' builds a readable criteria header. The date range option switches which filter can be edited:
' the date group or the tax year combo. The panel builds no SQL, so callers use the parameters
' instead.
Imports Norrenia.MVPTax.MD.ReportLib

Public Class MVPparamAdjustmentSummary
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' The getter creates this object when it is missing and refills it on every read, and the
    ''' setter can replace it with one supplied by the caller.
    ''' </summary>
    Private mRP As ReportParameters
    Protected cboTaxYearCombo As ComboBox

    Private Sub MVPparamAdjustmentSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This call is late-bound, so it fails at run time if the parent form has no
            ' cmbTaxYear member, and the catch below reports it.
            cboTaxYearCombo = CObj(ParentForm).cmbTaxYear
            cboTaxYearCombo.Enabled = Not optDateRange.Checked
        Catch
            MsgBox("It appears you have placed the MVPparamAdjustmentSummary.vb" + vbCrLf + _
            "component on an incorrect form that does not have a tax year" + vbCrLf + _
            "combobox called cmbTaxYear.")
        End Try

        'IMPORTANT - the "All" item cannot be loaded in the enter event.
        loadPropertyTypes()
    End Sub
#Region "ControlItems"
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            ' Values are written into any existing object, so keys that are not written on this
            ' read keep their earlier values.
            If mRP Is Nothing Then
                mRP = New ReportParameters
            End If
            Dim lDateRangeType As String

            Try
                lDateRangeType = ""
                ' Both dates are always stored, even in tax year mode, where only the report's own
                ' logic decides whether to ignore them.
                mRP("pBegDate") = dtpBegDate.Value.ToShortDateString()
                mRP("pEndDate") = dtpEndDate.Value.ToShortDateString()

                If optDateRange.Checked Then
                    If optEffectiveDate.Checked Then
                        mRP("pDateRangeType") = "Effective"
                        lDateRangeType = "Effective Date between "
                    ElseIf optPaymentDate.Checked Then
                        mRP("pDateRangeType") = "Payment"
                        lDateRangeType = "Payment Date between "
                    ElseIf optAdjustmentDate.Checked Then
                        mRP("pDateRangeType") = "Adjustment"
                        lDateRangeType = "Adjustment Date between "
                    End If
                    ' The begin and end short-date strings are added to the label, e.g. "Payment
                    ' Date between <begin> and <end>". If no date kind is checked, the label holds
                    ' only the two dates.
                    lDateRangeType = lDateRangeType & (mRP("pBegDate") & " and " & mRP("pEndDate"))
                ElseIf optTaxYear.Checked Then
                    mRP("pDateRangeType") = "None"
                    lDateRangeType = "Tax Year: " & cboTaxYearCombo.Text
                End If
                ' The tax year is stored in both modes and may be the "All" item added on Enter.
                mRP("pTaxYear") = cboTaxYearCombo.Text
                mRP("pPropertyType") = cboPropertyType.Text
                ' Only two sort values are possible, and the header below also names the secondary
                ' sort key.
                mRP("pSortOrder") = IIf(optSortTaxYear.Checked, "Tax Year", "Property Number")

                mRP("Criteria", ReportParameters.Types.Header) = _
                  "Report Parameters: " & _
                  lDateRangeType & _
                  "; Property Type: " & cboPropertyType.Text & _
                  "; Sort Order: " & IIf(optSortTaxYear.Checked, "Tax Year, Property Number", "Property Number, Tax Year")
            Catch ex As Exception
                ' On error the message is shown and the error is passed on, so no partly filled
                ' parameters are returned.
                MessageBox.Show(ex.Message, ex.GetType.ToString)
                Throw
            End Try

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
#End Region
#Region "Property Type"

    Private Sub loadPropertyTypes()

        Dim lsPropertyTypes As String()
        Try
            ' "All" is first, so the default selection at index 0 means no property type filter is
            ' chosen.
            lsPropertyTypes = New String(3) {"All", "Personal", "Real", "Special Benefits"}
            With Me.cboPropertyType
                .Items.AddRange(lsPropertyTypes)
                .SelectedIndex = 0
            End With
        Catch myException As Exception
            'Do not halt for this error
        End Try
    End Sub

#End Region

    Private Sub MVPparamAdjustmentSummary_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        With cboTaxYearCombo
            ' FindString matches by prefix, and this check stops each new Enter from adding
            ' another "All" item.
            If .FindString("All") < 0 Then
                Try
                    .Items.Add("All")
                    .SelectedIndex = .FindString("All")
                Catch myException As Exception
                    'Do not halt for this error
                End Try
            End If
        End With
    End Sub

    Private Sub optDateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDateRange.CheckedChanged
        Try
            ' These two controls are always set opposite to each other, so only one filter source
            ' is enabled at a time.
            grpDateRange.Enabled = Me.optDateRange.Checked
            cboTaxYearCombo.Enabled = Not optDateRange.Checked
        Catch myException As Exception
            'Do not halt for this error
        End Try
    End Sub

End Class
