Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in on fresh files of the tests' own, holding database/ManagementReports.sql
''' with the practice rows of tests/data/Practice.sql.
''' </summary>
Public Module Database
    Public ReadOnly Root As String = FindRoot()
    Private ReadOnly server As Process = Start()

    Private Function FindRoot() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(folder, "database"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    Private Function Start() As Process
        Dim data = Path.Combine(Path.GetTempPath(), "ManagementReports.Tests." & Guid.NewGuid.ToString("N"))
        Dim standIn = Process.Start(New ProcessStartInfo("mono", String.Join(" ",
            """" & Path.Combine(Root, "stubs/SqlServer/bin/Debug/net48/SqlServer.exe") & """", "14331", """" & data & """",
            """" & Path.Combine(Root, "database/ManagementReports.sql") & """",
            """" & Path.Combine(Root, "stubs/SqlServer/cydeToSupport.sql") & """")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        standIn.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() standIn.Kill()
        For Each name In {"CydeToConnectionString", "CydeToReportsConnectionString", "IClarityReportsConnectionString", "CydeToSupportConnectionString"}
            Global.ManagementReports.My.MySettings.Default(name) = Global.ManagementReports.My.MySettings.Default(name).ToString.Replace(",14330;", ",14331;")
        Next
        Return standIn
    End Function

    ''' <summary>
    ''' Puts the practice rows back as tests/data/Practice.sql gives them.
    ''' </summary>
    Public Sub Load()
        Execute(File.ReadAllText(Path.Combine(Root, "tests/data/Practice.sql")))
    End Sub

    Public Sub Execute(sql As String)
        Using connection As New SqlClient.SqlConnection(Global.ManagementReports.My.MySettings.Default.CydeToReportsConnectionString)
            connection.Open()
            Using command As New SqlClient.SqlCommand(sql, connection)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Query(sql As String) As DataTable
        Dim table As New DataTable
        Using adapter As New SqlClient.SqlDataAdapter(sql, Global.ManagementReports.My.MySettings.Default.CydeToReportsConnectionString)
            adapter.Fill(table)
        End Using
        Return table
    End Function
End Module

''' <summary>
''' Every window of the tests lives on one thread, as the program's windows do. Run hands that thread
''' a test's steps; while they run, each modal window that opens is handed to the test's answer, or
''' closed when there is none, and its message is kept. The windows still open are closed after.
''' </summary>
Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each item In work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Function Run(steps As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim failure As Exception = Nothing, messages As New List(Of String)
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Dim answered As New List(Of Form)
                         Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
                         AddHandler watcher.Tick,
                             Sub()
                                 For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal AndAlso Not answered.Contains(f)).ToList
                                     answered.Add(dialog)
                                     messages.Add(MessageOf(dialog))
                                     If answer Is Nothing Then dialog.Close() Else answer(dialog)
                                 Next
                             End Sub
                         watcher.Start()
                         Try
                             steps()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             watcher.Dispose()
                             For Each window In Application.OpenForms.Cast(Of Form).ToList
                                 window.Close()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return messages
    End Function

    ''' <summary>
    ''' The message of a MessageBox or of the program's own MyMessageBox.
    ''' </summary>
    Public Function MessageOf(dialog As Form) As String
        If TypeOf dialog Is MyMessageBox Then Return CType(dialog, MyMessageBox).lblMessage.Text
        Dim text = dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog)))
    End Function

    ''' <summary>
    ''' Lets the open windows handle their messages.
    ''' </summary>
    Public Sub Settle()
        For i = 1 To 10
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Public Function Opened(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T).ToList
    End Function
End Module

''' <summary>
''' The main window as a user works it.
''' </summary>
Public Module MainWindow
    ''' <summary>
    ''' Opens the main window's default instance, the one the program's start opens.
    ''' </summary>
    Public Function Show() As Reports
        Dim main = Global.ManagementReports.My.MyProject.Forms.Reports
        main.Show()
        Settle()
        Return main
    End Function

    Public Sub ChooseCategory(main As Reports, name As String)
        main.cmbReportCategory.SelectedIndex = main.cmbReportCategory.FindStringExact(name)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(main.cmbReportCategory, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Chooses the report's category, then clicks the report.
    ''' </summary>
    Public Sub ChooseReport(main As Reports, category As String, report As String)
        ChooseCategory(main, category)
        main.dgvReports.CurrentCell = main.dgvReports.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(4).Value) = report).Cells(4)
    End Sub

    Public Sub Tick(list As DataGridView, ParamArray names As String())
        For Each row As DataGridViewRow In list.Rows
            If names.Contains(CStr(row.Cells(1).Value)) Then row.Cells(2).Value = True
        Next
    End Sub

    Public Function VisibleReports(main As Reports) As String()
        Return main.dgvReports.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(4).Value)).ToArray
    End Function
End Module
