Imports System.Configuration
Imports System.IO
Imports Norrenia.MVPTax.MD.ReportFactory

''' <summary>
''' The report stack's host: reads its connection strings and report folder from
''' ReportExample.exe.config, creates the ReportFactory, then makes the report named on the command
''' line, or lists getCatalog() and makes the one chosen.
''' Usage: ReportExample [REPORTNAME]
''' </summary>
Module ReportExample
    Private moFactory As ReportFactory

    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        moFactory = New ReportFactory(ConfigurationManager.ConnectionStrings("ReportConfiguration").ConnectionString,
                                      Path.GetFullPath(ConfigurationManager.AppSettings("ReportDirectory")),
                                      ConfigurationManager.ConnectionStrings("ReportData").ConnectionString,
                                      Environment.UserName)
        If args.Length > 0 Then
            MakeReport(args(0))
        Else
            Application.Run(CatalogForm())
        End If
    End Sub

    ''' <summary>Makes the report; a parameter form it opens runs until the report is done or cancelled.</summary>
    Private Sub MakeReport(ByVal sReportName As String)
        ' A report of type N is made on simulated rows, which the host turns on for it.
        moFactory.Simulation = moFactory.getCatalog().Select("REPORTNAME = '" & sReportName.Replace("'", "''") & "' AND SQLCOMMANDTYPE = 'N'").Length > 0
        moFactory.Make(sReportName)
        Dim frm As Form = Application.OpenForms.OfType(Of frmReportParameters)().LastOrDefault()
        If frm IsNot Nothing AndAlso Not frm.Modal Then
            If Application.MessageLoop Then
                frm.Activate()
            Else
                Application.Run(frm)
            End If
        End If
    End Sub

    ''' <summary>The catalog, one line per report, and a button that makes the chosen one.</summary>
    Private Function CatalogForm() As Form
        Dim frm As New Form With {.Text = "Reports", .Width = 640, .Height = 480}
        Dim lst As New ListBox With {.Dock = DockStyle.Fill}
        Dim btn As New Button With {.Text = "Make", .Dock = DockStyle.Bottom}
        For Each dr As DataRow In moFactory.getCatalog().Rows
            lst.Items.Add(dr("REPORTNAME"))
        Next
        AddHandler btn.Click, Sub()
                                  If lst.SelectedItem IsNot Nothing Then MakeReport(lst.SelectedItem.ToString)
                              End Sub
        AddHandler lst.DoubleClick, Sub() btn.PerformClick()
        frm.Controls.Add(lst)
        frm.Controls.Add(btn)
        frm.AcceptButton = btn
        Return frm
    End Function
End Module
