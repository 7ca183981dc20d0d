''' <summary>
''' Starts the program through its application class and checks that the Reports default instance
''' becomes the open form, titled with the version prefix and carrying an icon.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartOpensTheReportsWindowAsMainForm()
        Database.Load()
        Ui.Run(Sub()
                   Dim app As New Global.ManagementReports.My.MyApplication
                   Dim shown As Form = Nothing
                   ' app.Run blocks in its message loop until the main form closes, so a timer
                   ' does the checks from inside that loop and then closes the form to let Run
                   ' return.
                   Dim timer As New Windows.Forms.Timer With {.Interval = 200}
                   AddHandler timer.Tick, Sub()
                                              timer.Stop()
                                              shown = Application.OpenForms.Cast(Of Form).FirstOrDefault
                                              Assert.Same(Global.ManagementReports.My.MyProject.Forms.Reports, shown)
                                              Assert.StartsWith("Management Reports - Version", shown.Text)
                                              Assert.NotNull(shown.Icon)
                                              shown.Close()
                                          End Sub
                   timer.Start()
                   app.Run({})
                   ' shown stays Nothing unless the timer's checks ran.
                   Assert.NotNull(shown)
               End Sub)
    End Sub
End Class
