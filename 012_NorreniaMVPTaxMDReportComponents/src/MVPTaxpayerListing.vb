' A Windows Forms user control that collects options for a taxpayer listing report and gives them
' to a host through IMvpParameterComponent. The Parameters getter reads the radio buttons, check
' boxes and text boxes. It writes numeric flags into a shared ReportParameters object and builds a
' readable Criteria string alongside them. The control reports that it supplies parameters, not
' SQL. The tax year comes from a combo box on the parent form that Load finds, so Load must run
' before Parameters is read.
Imports Norrenia.MVPTax.MD.ReportLib.ReportParameters

Public Class MVPTaxpayerListing
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent

    ''' <summary>
    ''' Created on the first Get if no object was Set; each Get fills this same object and returns
    ''' it.
    ''' </summary>
    Dim rp As Norrenia.MVPTax.MD.ReportLib.ReportParameters
    ''' <summary>
    ''' Assigned in Load from the parent form; it stays Nothing if that lookup fails.
    ''' </summary>
    Protected TaxYearCombo As ComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
    ''' <summary>
    ''' Returns the control itself so the host can place it.
    ''' </summary>
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function
    ''' <summary>
    ''' Yields Nothing because ReturnsSql is False.
    ''' </summary>
    Public Overloads Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function
    Public Overloads Property Parameters() As Norrenia.MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Dim BasisFlag As Integer = 0
            Dim pBasisAssessedValue As Integer = 0
            Dim pPropTypeReal As Integer = 0
            Dim pPropTypePersonal As Integer = 0
            Dim pPropTypeUtility As Integer = 0
            Dim pBotValues As Integer = 0
            Dim pIncSmallValues As Integer = 0
            Dim pMaxproperties As Integer = 0
            Dim pRangeFrom As Integer = 0
            Dim pRangeTo As Integer = 0
            Dim pCriteria As String = ""
            Dim pTaxYear As Integer = 0

            If rp Is Nothing Then rp = New Norrenia.MVPTax.MD.ReportLib.ReportParameters

            '================================ determine the basis...set below
            If rbCityTax.Checked = True Then
                BasisFlag = 1
                pCriteria = "Basis: City Taxes Billed;  Includes: "
                rp("Sort2", Types.String) = 2
            Else : BasisFlag = 0
            End If
            ' Total Taxes Billed leaves both basis flags at 0. Sort2 is 2 for city tax and 3 for
            ' the other two bases.
            rp("pBasisCityTaxBilled") = BasisFlag
            If rbAssessment.Checked = True Then
                pBasisAssessedValue = 1
                pCriteria = "Basis: Taxable Assessed Value;  Includes: "
                rp("Sort2", Types.String) = 3
            Else : pBasisAssessedValue = 0
            End If
            rp("pBasisAssessedValue") = pBasisAssessedValue
            If rbTotalTax.Checked = True Then
                pCriteria = "Basis: Total Taxes Billed;  Includes: "
                rp("Sort2", Types.String) = 3
            End If
            '=====================================determine the property type
            If cbReal.Checked = True Then
                pPropTypeReal = 1
                pCriteria = pCriteria & "Real Property"
            End If
            If cbPersonal.Checked = True Then
                pPropTypePersonal = 1
                If pPropTypeReal = 1 Then
                    pCriteria = pCriteria & ", Personal Property"
                Else
                    pCriteria = pCriteria & "Personal Property"
                End If
            End If
            If cbUtility.Checked = True Then
                pPropTypeUtility = 1
                If pPropTypeReal = 1 Or pPropTypePersonal = 1 Then
                    pCriteria = pCriteria & ", Utility Property"
                Else
                    pCriteria = pCriteria & "Utility Property"
                End If
            End If
            ' The closing "; " is added only when at least one property type was chosen.
            If pPropTypeReal = 1 Or pPropTypePersonal = 1 Or pPropTypeUtility = 1 Then pCriteria = pCriteria & "; "

            '======================================end determine the property type

            rp("pPropTypeReal") = pPropTypeReal
            rp("pPropTypePersonal") = pPropTypePersonal
            rp("pPropTypeUtility") = pPropTypeUtility

            If rbLower.Checked = True Then
                pBotValues = 1
                pCriteria = pCriteria & "Percent: Lower "

            Else : pCriteria = pCriteria & "Percent: Upper "
            End If
            rp("pBotValues") = pBotValues
            ' Blank or non-numeric input is replaced with 100 in the text box itself, so the
            ' screen and the criteria text match. CInt uses banker's rounding, so "12.5" is shown
            ' as 12.5% but stored as 12.
            If Len(Trim(txtPercent.Text)) = 0 Or IsNumeric(txtPercent.Text) = False Then
                txtPercent.Text = 100
            End If
            pCriteria = pCriteria & txtPercent.Text & "%; "
            rp("pDisplayPercent") = CInt(txtPercent.Text)

            ' -1 marks a missing or non-numeric bound.
            If Len(Trim(txtRangeFrom.Text)) = 0 Then
                pRangeFrom = -1
            ElseIf IsNumeric(txtRangeFrom.Text) = True Then
                pRangeFrom = CInt(txtRangeFrom.Text)
            Else
                pRangeFrom = -1
            End If

            rp("pRangeFrom") = pRangeFrom

            If Len(Trim(txtRangeTo.Text)) = 0 Then
                pRangeTo = -1
            ElseIf IsNumeric(txtRangeTo.Text) = True Then
                pRangeTo = CInt(txtRangeTo.Text)
            Else
                pRangeTo = -1
            End If
            rp("pRangeTo") = pRangeTo

            ' The range clause appears only when both bounds are present. A typed negative value
            ' is treated like a missing one.
            If pRangeFrom >= 0 And pRangeTo >= 0 Then
                pCriteria = pCriteria & "Range: from " & txtRangeFrom.Text & " to " & txtRangeTo.Text & " of basis; "
            End If


            ' -1 means no limit. The Limit clause is added only for a numeric entry.
            If Len(Trim(txtMaxLines.Text)) = 0 Then
                pMaxproperties = -1
            ElseIf IsNumeric(txtMaxLines.Text) = True Then
                pMaxproperties = CInt(txtMaxLines.Text)
                pCriteria = pCriteria & "Limit: " & txtMaxLines.Text & " items of each property type; "

            Else
                pMaxproperties = -1
            End If
            rp("pMaxProperties") = pMaxproperties

            ' When the box is checked the flag is 1 and the sentence reads "Include properties…".
            ' When it is unchecked, the sentence is prefixed with " Do not: ".
            If cbIgnoreSmallValues.Checked = True Then
                pIncSmallValues = 1
            Else
                pCriteria = pCriteria & " Do not: "
            End If
            pCriteria = pCriteria & "Include properties with improvement values less than $500."
            rp("pIncSmallValues") = pIncSmallValues

            '=====================================determine the pTaxYear

            Dim StrPayableTaxYear As String
            ' If the combo text is not an integer, or the combo was never found, a message is
            ' shown. pTaxYear then stays 0 and this call does not set pTaxYear.
            Try
                pTaxYear = Convert.ToInt32(TaxYearCombo.Text)
                rp("pTaxYear") = pTaxYear
            Catch
                MsgBox("Did not read the tax year " & vbCrLf & ".........")
            End Try


            ' A year Y becomes "(Y-1) Pay Y", with each year padded to four digits.
            StrPayableTaxYear = (pTaxYear - 1).ToString("0000") + " Pay " + pTaxYear.ToString("0000")
            rp("PayableTaxYear", Types.String) = StrPayableTaxYear
            rp("Criteria", Types.String) = pCriteria
            Return rp
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    ''' <summary>
    ''' Together with ReturnsSql, this tells the host to read Parameters rather than GetSql.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub MVPTaxpayerListing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Late-bound lookup of a member named cmbTaxYear on the parent form. Any failure shows
            ' a message and leaves TaxYearCombo unset.
            TaxYearCombo = CType(Me.ParentForm, [Object]).cmbTaxYear
            TaxYearCombo.Enabled = True
        Catch
            MsgBox("It appears you have placed the MVPparamFindScreenResults.vb" & vbCrLf & _
            "component on an incorrect form that does not have a tax year" & vbCrLf & _
            "combobox called cmbTaxYear.")
        End Try
    End Sub

End Class
