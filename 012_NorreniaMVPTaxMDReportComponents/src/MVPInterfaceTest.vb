Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient
''' <summary>
''' Parameter panel for a single interface run chosen by its control id.
''' </summary>
Public Class MVPInterfaceTest
    Implements IMvpParameterComponent

    Protected TaxYearCombo As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim rp As ReportParameters

    Public Property Parameters() As ReportParameters _
    Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If


            Dim intz As Long
            Dim clear As String = String.Empty
            Dim decl As Double

            ' With blank text pRType is written as an empty string, so no earlier value stays in rp.
            Dim intx As String = Trim(Me.cbInterface.Text.ToUpper)
            If intx.Length > 0 Then
                rp("pRType") = intx
                clear = "pRType=" & intx
            Else
                rp("pRType") = String.Empty
            End If

            rp("pEndEffDate") = "31-Dec-9999" ' kind of meaningless, but whatever...
            clear &= " pEndEffDate=31-Dec-9999" ' kind of meaningless, but whatever...

            ' Non-numeric text fails the implicit conversion. If Load did not find cmbTaxYear,
            ' TaxYearCombo is Nothing here.
            Dim taxyear As Integer = Me.TaxYearCombo.Text
            ' Example: 1234 gives 123499999. The product is computed as Integer, so years above
            ' 21474 overflow.
            Dim effyear As Long = taxyear * 100000 + 99999
            rp("EffTaxYear") = effyear
            clear &= " EffTaxYear=" & CStr(effyear)

            rp("TaxYear") = taxyear
            clear &= " TaxYear=" & CStr(taxyear)

            ' Throws on blank or non-numeric text, including the designer default "TextBox1";
            ' ReturnsParameters refuses such text before the host reads this.
            intz = Long.Parse(Me.tbICID.Text.Trim)
            decl = CDbl(intz.ToString)
            rp("pInterfaceControlId") = decl
            clear &= " pInterfaceControlId=" & CStr(decl)

            ' Criteria is a space-separated name=value list. It starts with a space when no
            ' interface is given.
            rp("Criteria", ReportParameters.Types.String) = clear

            Return rp
        End Get
        Set(ByVal Value As ReportParameters)

            rp = Value

        End Set
    End Property

    Public Function ReturnsParameters() As Boolean _
    Implements IMvpParameterComponent.ReturnsParameters
        ' A control id that is no whole number keeps the form open, as it is read as a number.
        Dim lId As Long
        If Not Long.TryParse(Me.tbICID.Text.Trim, lId) Then
            MsgBox("Please enter the interface control id as a number.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function GetSql() As String _
    Implements IMvpParameterComponent.GetSql
        '... required by Interface
        Return ""
    End Function

    Public Function ReturnsSql() As Boolean _
    Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Public Function GetBase() As System.Windows.Forms.UserControl _
    Implements IMvpParameterComponent.GetBase
        '... required by Interface
        Return Me
    End Function

    ''' <summary>
    ''' Lookups are late-bound on the parent form. A missing cmbTaxYear only shows a message.
    ''' FactoryCallback is outside any Try.
    ''' </summary>
    Private Sub MVPInterfaceTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const NotFoundMsg As String = "It appears you have placed the MVPparamFindScreenResults.vb" & vbCrLf & _
        "component on an incorrect form that does not have a tax year" & vbCrLf & _
        "combobox called cmbTaxYear."

        Try
            Me.TaxYearCombo = CType(CObj(Me.ParentForm).cmbTaxYear, System.Windows.Forms.ComboBox)
            Me.TaxYearCombo.Enabled = True

        Catch
            MsgBox(NotFoundMsg)

        End Try

        Dim intf As IReportFactory = CType(CObj(Me.ParentForm).FactoryCallback, ReportLib.IReportFactory)
        Dim oraCon As OracleConnection = intf.DataConnection

        Dim q As String

        q = "select Distinct mInterfaceType from T_INTERFACECONTROL where(mInterfaceType Is Not null)" & _
        "order by mInterfaceType"

        Dim da As New OracleDataAdapter(q, oraCon)
        Dim ds As New DataSet

        Dim dr As DataRow

        ' Loaded once. Errors are reported and leave the list empty.
        Try
            Me.cbInterface.BeginUpdate()
            Me.cbInterface.Items.Clear()
            da.Fill(ds)
            With ds.Tables(0)
                For Each dr In .Rows
                    If dr(0) > " " Then
                        Me.cbInterface.Items.Add(dr(0))
                    End If
                Next
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.cbInterface.EndUpdate()
        End Try

    End Sub
End Class
