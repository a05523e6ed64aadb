' A user control that collects a tax year and either all wards or one ward number for a
' parameter-driven report. It owns no year list of its own: on load it takes over the host form's
' cmbTaxYear combo, and later reads its text, so the host must expose that member and
' getPayableTaxYearString through late binding. ReturnsParameters checks the ward entry, and
' Parameters fills one reusable ReportParameters object. No SQL is produced.
Imports System.Windows.Forms

Public Class MVPTaxYearAndWard
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Created on the first read of Parameters and reused after that, so each read overwrites the
    ''' same keys; the setter can replace it.
    ''' </summary>
    Private mRP As MVPTax.MD.ReportLib.ReportParameters

    ''' <summary>
    ''' Never created here: Load points it at the host form's combo, and it stays Nothing if that
    ''' lookup fails, which makes Parameters fail later.
    ''' </summary>
    Protected cboTaxYearCombo As ComboBox  'set as protected so things can be overriden on the base form
    Private mTaxYearSet As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub MVPparamDeductionListReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' CObj makes the member lookup late-bound, so a host without cmbTaxYear, or no
            ' ParentForm yet, throws at run time and lands in the Catch below.
            cboTaxYearCombo = CObj(Me.ParentForm).cmbTaxYear
            cboTaxYearCombo.Enabled = True

        Catch ex As Exception
            ' no cmbTaxYear combo on form..
            MsgBox("It appears you have placed the MVPparamDeductionListReport.vb" & vbCrLf _
            & "component on an incorrect form that does not have a tax year" & vbCrLf _
            & "combobox called cmbTaxYear.")
        End Try
    End Sub

    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return ""
    End Function


    Public Property Parameters() As MVPTax.MD.ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            Try
                ' Lazily created so that a ReportParameters object given through the setter is
                ' kept and filled rather than replaced.
                If mRP Is Nothing Then mRP = New MVPTax.MD.ReportLib.ReportParameters
                If rbAll.Checked = True Then
                    ' An empty pWard is how the All choice reaches the report.
                    mRP("pWard") = ""
                Else
                    ' Pads to two digits, so "7" becomes "07" and "12" stays "12"; the text is
                    ' already 1 or 2 characters because ReturnsParameters rejects other lengths.
                    mRP("pWard") = CStr(txtWard.Text.PadLeft(2, "0"c))
                End If

                mRP("pTaxYear") = cboTaxYearCombo.Text
                ' Late-bound call, so the host form must also provide getPayableTaxYearString.
                mRP("PayableTaxYear", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = CObj(Me.ParentForm).getPayableTaxYearString
                mRP("Criteria", MVPTax.MD.ReportLib.ReportParameters.Types.Formula) = ""    ' user could add themselves

                Return mRP
            Catch ex As Exception
                ' After the message the Get ends without a Return, so the caller receives Nothing.
                MessageBox.Show(ex.Message, ex.GetType.ToString)
            End Try
        End Get
        Set(ByVal Value As MVPTax.MD.ReportLib.ReportParameters)
            mRP = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        If rbAll.Checked = True Then
            Return True
        End If

        ' Accepts one or two characters: "5" and "05" pass, while "" and "123" show the message
        ' and return False.
        If txtWard.Text.Length > 0 And txtWard.Text.Length < 3 Then
            'we have somthing to work with
            Return True
        Else
            MsgBox("Please enter a valid Ward Number or Select All instead.", _
            MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        '  return nothing for parameter-based report
        Return False
    End Function

    ''' <summary>
    ''' Setting Handled to True drops the key, so only digits and Backspace reach the box.
    ''' </summary>
    Private Sub txtWard_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWard.KeyPress
        Try
            ' Only allow numeric characters to be entered on form
            Select Case AscW(e.KeyChar)
                ' Codes 48-57 are the digits 0-9 and 8 is Backspace.
                Case 48 To 57, 8
                    ' Let these characters happen. BackSpace and numbers are all validated characters
                    e.Handled = False
                Case Else
                    ' don't allow entry of other characters
                    e.Handled = True
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.GetType.ToString)
        End Try
    End Sub

    Private Sub rbOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOne.CheckedChanged
        ' The ward box is usable only while rbOne is checked; picking rbAll unchecks rbOne and
        ' disables it.
        txtWard.Enabled = rbOne.Checked
    End Sub
End Class
