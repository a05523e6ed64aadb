' Provides a Windows Forms parameter panel for a tax-sale letter addressed to a lender. On load it
' takes a data connection from the parent form's factory, fills a lender combo box from active
' lenders, and fills return-address and sender fields from print-setup box rows. The Parameters
' getter then escapes the on-screen text and writes it, with the stored city and mayor values,
' into named report parameters. Load must run before Parameters is read, because the combo
' selection and the stored box values come from the two queries.
Imports System
Imports System.Data
Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.ReportLib


Public Class MVPparamTaxSaleByLenderLtr
    Inherits System.Windows.Forms.UserControl
    Implements IMvpParameterComponent
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Set in the Load handler from the factory's DataConnection and shared by both queries.
    ''' </summary>
    Protected connect As OracleConnection

    ''' <summary>
    ''' Filled by getletterdata from boxes 100, 200 and 210, and passed unchanged as Box_100,
    ''' Box_200 and Box_210.
    ''' </summary>
    Protected cityName As String
    Protected MayorName As String
    Protected MayorTitle As String


#End Region

    ''' <summary>
    ''' Created on the first read of Parameters or replaced through the setter; each read rewrites
    ''' the same keys into that one object.
    ''' </summary>
    Dim rp As ReportLib.ReportParameters


 #Region "get report parameters"
    Public Function GetBase() As System.Windows.Forms.UserControl Implements IMvpParameterComponent.GetBase
        Return Me

    End Function

    Public Function GetSql() As String Implements IMvpParameterComponent.GetSql
        Return CStr(False)
    End Function


    Public Property Parameters() As ReportLib.ReportParameters Implements IMvpParameterComponent.Parameters


        Get
            If rp Is Nothing Then
                rp = New ReportLib.ReportParameters()

            End If

            Dim retAdr As String
            Dim usrTxt As String

            ' Quotes are doubled and each CRLF becomes "+ chr(013) +", which closes the quoted
            ' literal, appends chr(013) and reopens it, so "a" CRLF "b" becomes a"+ chr(013) +"b.
            retAdr = Me.tbRetAdd.Text.Replace("""", """""").Replace(ControlChars.CrLf, """+ chr(013) +""")
            usrTxt = tbLetterText.Text.Replace("""", """""").Replace(ControlChars.CrLf, """+ chr(013) +""")
            Dim lendAdr As String
            lendAdr = tbLenderAdr.Text.Replace("""", """""").Replace(ControlChars.CrLf, """+ chr(013) +""")
            ' Sends rptValue, the bare lender name, not the displayed "name (code)" text.
            rp("LenderName", ReportLib.ReportParameters.Types.String) = cmbLenderName.SelectedItem.getrptValue()
            rp("LenderAdr", ReportLib.ReportParameters.Types.String) = lendAdr
            rp("RetAddr", ReportLib.ReportParameters.Types.String) = retAdr
            ' Single-line fields only need their quotes doubled.
            rp("RetPhone", ReportLib.ReportParameters.Types.String) = tbretPhNum.Text.Replace("""", """""")
            rp("RetRoomNum", ReportLib.ReportParameters.Types.String) = tbRetRoomNum.Text.Replace("""", """""")
            rp("UserText", ReportLib.ReportParameters.Types.String) = usrTxt
            rp("SenderName", ReportLib.ReportParameters.Types.String) = tbSenderName.Text.Replace("""", """""")
            rp("SenderTitle", ReportLib.ReportParameters.Types.String) = tbSenderTitle.Text.Replace("""", """""")

            rp("Box_100", ReportLib.ReportParameters.Types.String) = cityName
            rp("Box_200", ReportLib.ReportParameters.Types.String) = MayorName
            rp("Box_210", ReportLib.ReportParameters.Types.String) = MayorTitle


            rp("Criteria", ReportLib.ReportParameters.Types.String) = ""

            rp("PayableTaxYear", ReportLib.ReportParameters.Types.String) = " "
            Return rp
        End Get

        Set(ByVal Value As ReportLib.ReportParameters)
            rp = Value
        End Set

    End Property

    ''' <summary>
    ''' The host reads report parameters from this control rather than SQL.
    ''' </summary>
    Public Function ReturnsParameters() As Boolean Implements IMvpParameterComponent.ReturnsParameters
        Return True
    End Function
    Public Function ReturnsSql() As Boolean Implements IMvpParameterComponent.ReturnsSql
        Return False
    End Function
#End Region

    Public Sub getLenderNameData()
        Dim da As OracleDataAdapter
        Dim dr As DataRow
        Dim dt As DataTable

        Dim strsql As String

        ' Column 0 is the lender name and column 1 the code; the loop below reads them by
        ' position.
        strsql = " select distinct t_lender.mname as lenderName " & _
                 "    , t_lender.mlendercode as lenderCode " & _
                 " from(t_lender) " & _
                 " where t_lender.meffstatus = 'A' "

        dt = New DataTable()

        da = New OracleClient.OracleDataAdapter(strsql, connect)
        da.Fill(dt)
        ' BeginUpdate and EndUpdate suppress redrawing while items are added.
        cmbLenderName.BeginUpdate()
        For Each dr In dt.Rows
            Dim item As MVPDataItem
            item = New MVPDataItem
            ' A lender named Acme with code 42 shows as "Acme (42)". Value keeps "42" and rptValue
            ' keeps "Acme".
            item.Name = dr(0) & " (" & dr(1) & ")"
            item.Value = CStr(dr(1))
            item.rptValue = CStr(dr(0))
            cmbLenderName.Items.Add(item)
        Next
        cmbLenderName.EndUpdate()

        ' make the first one selected.

        If dt.Rows.Count > 0 Then
            ' Gives Parameters a SelectedItem to read without the user touching the combo.
            cmbLenderName.SelectedIndex = 0
        End If

    End Sub

    Public Sub getletterdata()
        Dim da As OracleDataAdapter
        Dim dr As DataRow
        Dim dt As DataTable
        Dim m_str As String
        Dim roomNumber As String

        Dim retadd As String = ""

        ' Keeps active rows whose end date is on or after 31/12/9998 for the listed box numbers;
        ' column 0 is the text and column 1 the box number.
        m_str = " select tbps.mboxtext, tbps.mboxnumber  from t_taxbillprintsetup tbps " & _
                         " where tbps.mendeffdate >= To_date('31/12/9998','dd/mm/yyyy') " & _
                         " and tbps.meffstatus = 'A' " & _
                         " and tbps.mboxnumber in ( 100,110,120,130,140, 200,210,220,600,610,620,630) "
        roomNumber = ""
        dt = New DataTable()

        da = New OracleClient.OracleDataAdapter(m_str, connect)
        da.Fill(dt)

        For Each dr In dt.Rows
            Select Case CInt(dr(1))

                Case 100 ' City Name

                    cityName = CStr(dr(0))


                Case 110, 120
                    ' Boxes 110, 120 and 130 each add one line ending in CRLF to the return
                    ' address, in the order the rows arrive.
                    tbRetAdd.Text = tbRetAdd.Text & dr(0) & vbCrLf

                Case 130
                    tbRetAdd.Text = tbRetAdd.Text & dr(0) & vbCrLf


                Case 140
                    ' Box 140 is held back and appended after the loop, without a trailing CRLF,
                    ' so it always comes last.
                    retadd = CStr(dr(0))

                Case 200
                    MayorName = CStr(dr(0))

                Case 210
                    MayorTitle = CStr(dr(0))

                Case 220
                    ' Box 220 is held and appended to the room text from box 600 after the loop.
                    roomNumber = CStr(dr(0))

                Case 600
                    tbRetRoomNum.Text = CStr(dr(0))

                Case 610
                    tbretPhNum.Text = CStr(dr(0))

                Case 620
                    tbSenderName.Text = CStr(dr(0))

                Case 630

                    tbSenderTitle.Text = CStr(dr(0))

                Case Else
                    Trace.WriteLine("NO DATA FOUND FOR REPORT HEADING")


            End Select
        Next
        ' With box 600 "Room" and box 220 "12", this gives "Room - 12"; without a 220 row the text
        ' ends in " - ".
        tbRetRoomNum.Text = tbRetRoomNum.Text + " - " + roomNumber
        tbRetAdd.Text = tbRetAdd.Text + retadd
    End Sub

    ''' <summary>
    ''' The connection must be assigned before either query runs. FactoryCallback is called
    ''' late-bound through CObj on the parent form.
    ''' </summary>
    Private Sub MVPparamTaxSaleByLenderLtr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rf As IReportFactory
        rf = CObj(Me.ParentForm).FactoryCallback()
        connect = rf.DataConnection
        getLenderNameData()
        getletterdata()
    End Sub


    Private Sub cmbLenderName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLenderName.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' ToString returns Name, so the combo box displays Name while the two getters expose the code
    ''' and the report value.
    ''' </summary>
    Public Class MVPDataItem
        Public Name As String
        Public Value As String
        Public rptValue As String

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function getValue() As String
            Return Value
        End Function

        Public Function getrptValue() As String
            Return rptValue
        End Function
    End Class


End Class
