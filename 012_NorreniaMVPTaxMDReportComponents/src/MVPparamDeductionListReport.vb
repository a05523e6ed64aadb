' Collects deduction list report options from the user and packs them into a ReportParameters
' collection. On load it borrows the parent form's tax year combo box and fills the deduction type
' list. Each read of Parameters copies the deduction type, ward, sort order and tax year into the
' collection, then adds a payable tax year string from the parent form and a readable criteria
' summary. Load must run before Parameters is read, because the tax year combo is only captured
' there.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System
Imports System.Environment
Imports System.String

Public Class MVPparamDeductionListReport
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private mRP As ReportParameters
    Protected cboTaxYearCombo As ComboBox
    Private mTaxYearSet As Boolean = False


    Private Sub MVPparamDeductionListReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Late-bound through CObj, so any parent form with a cmbTaxYear member works; if it is
            ' missing, the Catch shows a message and the combo stays Nothing.
            cboTaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            cboTaxYearCombo.Enabled = True
        Catch
            MsgBox("It appears you have placed the MVPparamDeductionListReport.vb" & vbCrLf & _
                "component on an incorrect form that does not have a tax year" & vbCrLf & _
                "combobox called cmbTaxYear.")
        End Try

        Try
            With cboDeductions
                .Items.AddRange(New String() {"All", "Blind", "Pilot", "Other"})
                ' Preselecting All means Parameters reads "All" unless the user picks another
                ' type.
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message & ControlChars.CrLf & "Please try opening the screen again.", ex.GetType.ToString)
            ' When the switch is off, the message box is the only trace and loading continues.
            If ReportConfiguration.throwExceptionsSwitch.Enabled Then
                Throw ex
            End If
        End Try

    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function

    Public Property Parameters() As ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Try
                If mRP Is Nothing Then
                    mRP = New ReportParameters()
                End If
                mRP("pDeductionType") = cboDeductions.Text
                mRP("pWard") = txtWard.Text
                ' Grouping Order mirrors this, so both read "Deduction" or "Property".
                mRP("pSortOrder") = IIf(optDeductionType.Checked, "Deduction", "Property")
                mRP("Grouping Order", 1) = mRP("pSortOrder")
                ' Throws if Load never captured the combo; the Catch below shows the error and
                ' rethrows it.
                mRP("pTaxYear") = cboTaxYearCombo.Text
                mRP("PayableTaxYear", 1) = CObj(Me.ParentForm).getPayableTaxYearString
                ' Example: Blind with a blank or all-space ward gives "Deduction Type selected:
                ' Blind; Ward:All; Sort Order: Property Number".
                mRP("Criteria", 1) = "Deduction Type selected: " & mRP("pDeductionType") & "; Ward:" & _
                    IIf(mRP("pWard").ToString.Trim.Length = 0, "All", mRP("pWard").ToString) & "; Sort Order: " & _
                        IIf(optDeductionType.Checked, "Deduction Type", "Property Number")
                Return mRP
            Catch ex As Exception
                MessageBox.Show(ex.Message, ex.GetType.ToString)
                Throw
            End Try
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

    Private Sub txtWard_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWard.KeyPress
        Try
            ' Digits, backspace and space fall through to e.Handled = False and are typed
            ' normally; every other key is marked handled and discarded.
            Select Case e.KeyChar
                Case "0" To "9"
                Case Chr(Keys.Back)
                Case Chr(Keys.Space)
                Case Else
                    e.Handled = True
                    Exit Sub
            End Select
            e.Handled = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        End Try

    End Sub
End Class
