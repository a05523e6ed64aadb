Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' What the VB test projects share: starting the database stand-in, and a guard against message boxes.
''' </summary>
Public Module TestSupport
    ''' <summary>The repository's root folder, above the test assembly.</summary>
    Public Function RepoRoot() As String
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(sDir, "Directory.Build.props"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd("/"c, "\"c))
        Loop
        Return sDir
    End Function

    ''' <summary>Starts the database stand-in (db/start.sh at the repository's root), as the programs do.</summary>
    Public Sub StartDatabase()
        Dim oStart As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(RepoRoot(), "db", "start.sh") & """") With {.UseShellExecute = False})
        oStart.WaitForExit()
        If oStart.ExitCode <> 0 Then Throw New InvalidOperationException("db/start.sh failed")
    End Sub

    ''' <summary>Runs a step on its own thread, so a message box of the code fails the test instead of
    ''' holding it.</summary>
    Public Sub RunWithin(ByVal body As Action)
        Dim err As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    err = ex
                                End Try
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "no return within 60 seconds (a message box is open)")
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub
End Module
