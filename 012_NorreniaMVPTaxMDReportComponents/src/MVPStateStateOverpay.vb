' Lets the user pick a calendar month and a tax year, and turns that pair into a start and end
' timestamp covering the whole month, plus display values for the report. Load fills the month
' list with twelve CMonth items in calendar order. It fills the year list from an Oracle query
' made through the parent form's connection. The host is expected to call ReturnsParameters first,
' which rejects a missing month or a non-integer year. It then reads Parameters, which rebuilds
' its values from the two combos on each read.
Imports Norrenia.MVPTax.MD.ReportLib
Imports System.Data.OracleClient

Public Class MVPStateStateOverpay
    Implements IMvpParameterComponent
    ''' <summary>
    ''' Created on the first read of Parameters and then reused, so each read overwrites the same
    ''' keys in one object; a Set replaces it, and the next read writes into the supplied object.
    ''' </summary>
    Private rp As ReportParameters
    Protected TaxYearCombo As ComboBox


    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me
    End Function


    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return Nothing
    End Function

    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters
        Get
            If rp Is Nothing Then
                rp = New ReportParameters
            End If
            ' take action if you like here
            Dim y As Integer
            ' DaysInMonth and the DateTime constructor accept only years 1 to 9999. With the
            ' switch off, a failed parse is reported as an invalid year. ReturnsParameters refuses
            ' such text, and a typed month that is no item, before the host reads this.
            Try
                y = Convert.ToInt32(cmbYear.Text)
            Catch e As Exception
                If Not ReportConfiguration.throwExceptionsSwitch.Enabled Then
                    Throw New ArgumentException("The year """ & cmbYear.Text & """ is not a valid year.", e)
                Else
                    Throw e
                End If

            End Try
            Dim selectedMonth As CMonth = CType(cmbMonth.SelectedItem, CMonth)

            Dim m As Integer = selectedMonth.Num
            ' DaysInMonth supplies the last day of the month, so a leap year's February gives 29
            ' and the end stamp falls on the 29th at 23:59:59.
            Dim days As Integer = Date.DaysInMonth(y, m)

            rp("p_dtStart") = New DateTime(y, m, 1, 0, 0, 0)
            rp("p_dtEnd") = New DateTime(y, m, days, 23, 59, 59)

            ' Criteria shows the year text exactly as it stands in the combo, while pYear and
            ' pstrYear come from the parsed integer.
            rp("Criteria", ReportParameters.Types.Report) = "Month = " & selectedMonth.ToString & ", Year = " & cmbYear.Text
            rp("pMonth", ReportParameters.Types.Report) = selectedMonth.ToString
            rp("pYear", ReportParameters.Types.Report) = y
            rp("pstrYear", ReportParameters.Types.Report) = y.ToString
            Return rp
        End Get
        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set
    End Property

    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        ' Typed text that is no month of the list keeps the form open.
        If cmbMonth.SelectedItem Is Nothing Then
            MsgBox("Please select a month from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        ' So does typed text that is no whole year, as the year is read as a number.
        Dim iYear As Integer
        If Not Integer.TryParse(cmbYear.Text, iYear) Then
            MsgBox("Please select a year from the list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function

    Private Sub MVPStateStateOverpay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cm As CMonth = New CMonth
        cm.Name = "January"
        cm.Num = 1
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "February"
        cm.Num = 2
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "March"
        cm.Num = 3
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "April"
        cm.Num = 4
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "May"
        cm.Num = 5
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "June"
        cm.Num = 6
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "July"
        cm.Num = 7
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "August"
        cm.Num = 8
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "September"
        cm.Num = 9
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "October"
        cm.Num = 10
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "November"
        cm.Num = 11
        cmbMonth.Items.Add(cm)
        cm = New CMonth
        cm.Name = "December"
        cm.Num = 12
        cmbMonth.Items.Add(cm)
        ' The list is zero-based and the months were added January first, so subtracting one from
        ' today's month selects the current month.
        cmbMonth.SelectedIndex = Date.Today().Month - 1

        ' Get list of tax years
        Try
            ' Casting the parent form to Object makes these reads late bound, so any form exposing
            ' cmbTaxYear and FactoryCallback works; if either is absent, the exception skips the
            ' year query and leaves cmbYear empty.
            TaxYearCombo = CType(CType(Me.ParentForm, Object).cmbTaxYear, ComboBox)
            Dim cb As Object = CType(Me.ParentForm, Object).FactoryCallback
            ' Fill opens the connection itself when it is closed and returns it to that state
            ' afterwards.
            Dim conn As OracleConnection = cb.DataConnection
            ' The newest year comes first, which selecting index 0 below relies on.
            Dim sqltext As String = "select distinct(mtaxyear) from t_calendar tc where meffStatus = 'A' ORDER BY mTaxYear DESC"

            Dim taxyearadapter As OracleDataAdapter = New OracleDataAdapter(sqltext, conn)
            Dim taxyearset As New DataSet()
            taxyearadapter.Fill(taxyearset)

            cmbYear.BeginUpdate()
            For Each row As DataRow In taxyearset.Tables(0).Rows
                cmbYear.Items.Add(row(0))
            Next
            cmbYear.EndUpdate()
            ' With no active tax years the list is empty, so this throws and control lands in the
            ' handler below.
            cmbYear.SelectedIndex = 0

        Catch ex As Exception
            MsgBox("Unable to load the tax year list: " + ex.Message + vbCrLf + vbCrLf + _
                   "It appears you may have placed the MVPStateStateOverpay.vb" + vbCrLf + _
                   "component on an incorrect form that does not have a tax year" + vbCrLf + _
                   "combobox called cmbTaxYear.")
            ' With the switch off, the message is the only outcome and the control stays usable
            ' with whatever lists were filled; with the switch on, the error propagates out of
            ' Load.
            If Not ReportConfiguration.throwExceptionsSwitch.Enabled Then
            Else
                Throw ex
            End If
            ' Graceful fail, probably an Access form
        End Try

    End Sub


    ''' <summary>
    ''' Pairs a month's display name with its 1-based number; ToString returns the name, so the
    ''' combo shows it and Parameters uses it for pMonth and Criteria.
    ''' </summary>
    Public Class CMonth
        Private m_strName
        Private m_intNum As Integer

        Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Property Num() As Integer
            Get
                Return m_intNum
            End Get
            Set(ByVal Value As Integer)
                m_intNum = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return CStr(m_strName)
        End Function
    End Class
End Class
