' Turns the panel's radio-button and combo-box choices into named values in a ReportParameters
' object, plus a readable Criteria line. The interface is either all interfaces (DBNull) or the
' trimmed upper-case combo text. The event scope is most recent, all events, or events since a
' calendar date. The CheckedChanged handlers keep each radio group exclusive and enable the combo
' and the calendar only with their own options. Enabling the combo reloads its list through the
' parent form's factory connection. The panel reports that it supplies parameters and no SQL.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient

Public Class MVPInterfaceName
    Implements IMvpParameterComponent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim rp As ReportParameters

    Public Property Parameters() As ReportParameters _
    Implements IMvpParameterComponent.Parameters
        Get
            ' The object is created once and then reused, so each read overwrites only the keys
            ' set below and keeps any other keys from the setter or earlier reads.
            If rp Is Nothing Then
                rp = New ReportParameters
            End If

            Dim ints As String

            If Me.RadioButton1.Checked Then
                rp("pRType") = DBNull.Value
                ints = "All Interfaces "
            Else
                ' If the text is blank, the value falls back to all interfaces, the same as
                ' choosing RadioButton1.
                Dim intx As String = Trim(Me.cbInterface.Text.ToUpper)
                If intx.Length > 0 Then
                    rp("pRType") = intx
                    ints = "Interface " & intx
                Else
                    rp("pRType") = DBNull.Value
                    ints = "All Interfaces "
                End If

            End If

            ' RadioButton3 is checked first, then RadioButton5, and anything else uses the
            ' calendar date. If neither of those two is checked, the date is used even when
            ' RadioButton4 is clear.
            If Me.RadioButton3.Checked Then
                rp("pMostRecent") = True
                rp("pBegEffDate") = DBNull.Value
                ints = "Most Recent Event for " & ints

            ElseIf Me.RadioButton5.Checked Then
                rp("pMostRecent") = False
                rp("pBegEffDate") = DBNull.Value
                ints = "All Events for " & ints

            Else
                rp("pMostRecent") = False
                rp("pBegEffDate") = calSince.SelectionRange.Start.Date
                ints = "Events since " & calSince.SelectionRange.Start.Date & " for " & ints
            End If

            ' For example, RadioButton1 with RadioButton3 gives "Report = Most Recent Event for
            ' All Interfaces ".
            rp("Criteria", ReportParameters.Types.String) = "Report = " & ints

            Return rp
        End Get
        Set(ByVal Value As ReportParameters)

            rp = Value

        End Set
    End Property

    Public Function ReturnsParameters() As Boolean _
    Implements IMvpParameterComponent.ReturnsParameters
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

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' CheckedChanged fires only when the value changes, so the pair of handlers settles after
        ' one exchange.
        Me.RadioButton2.Checked = Not Me.RadioButton1.Checked
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Me.RadioButton1.Checked = Not Me.RadioButton2.Checked
        ' Enabling the combo raises cbInterface_EnabledChanged, which refills the list.
        Me.cbInterface.Enabled = Me.RadioButton2.Checked
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ' Only a newly checked button clears the others, so unchecking causes no cascade.
        If Me.RadioButton3.Checked Then Me.RadioButton4.Checked = False
        If Me.RadioButton3.Checked Then Me.RadioButton5.Checked = False
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If Me.RadioButton4.Checked Then
            Me.RadioButton3.Checked = False
            Me.RadioButton5.Checked = False
            ' The date is only editable while RadioButton4 is checked.
            Me.calSince.Enabled = True
        Else
            Me.calSince.Enabled = False
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If Me.RadioButton5.Checked Then
            Me.RadioButton3.Checked = False
            Me.RadioButton4.Checked = False
        End If
    End Sub

    Private Sub cbInterface_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbInterface.EnabledChanged
        If Me.cbInterface.Enabled Then

            ' The parent form must expose FactoryCallback. It is resolved late-bound at run time,
            ' outside the Try below.
            Dim intf As IReportFactory = CType(CObj(Me.ParentForm).FactoryCallback, ReportLib.IReportFactory)
            Dim oraCon As OracleConnection = intf.DataConnection

            Dim q As String

            q = "select Distinct mInterfaceType from T_INTERFACECONTROL where(mInterfaceType Is Not null)" & _
            "order by mInterfaceType"

            Dim da As New OracleDataAdapter(q, oraCon)
            Dim ds As New DataSet

            Dim dr As DataRow

            ' Errors are reported and leave the list empty.
            Try
                Me.cbInterface.BeginUpdate()
                ' The list is cleared before each fill, so repeated enabling does not duplicate
                ' entries.
                Me.cbInterface.Items.Clear()
                da.Fill(ds)
                With ds.Tables(0)
                    For Each dr In .Rows
                        ' This drops values that do not compare greater than a single space, such
                        ' as an empty string.
                        If dr(0) > " " Then
                            Me.cbInterface.Items.Add(dr(0))
                        End If
                    Next
                End With
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                ' This pairs with BeginUpdate, so the combo redraws even after a failed query.
                Me.cbInterface.EndUpdate()
            End Try

        End If
    End Sub
End Class
