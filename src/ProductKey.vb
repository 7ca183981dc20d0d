' Prompts for a product key, looks it up with the GetCustomerFromKey stored procedure along with
' this machine's name, disk serial number and external IP address, and on success writes the
' returned connection string into a config file in the ProgramData folder. The load handler fills
' the labels, starts a one-off background thread that stores the external IP in glIPAddress, and
' warns when GetWindowsVersion reports something. The check button reads that shared field at
' click time, so the IP sent is whatever the thread has stored by then, possibly still empty. The
' dialog ends with OK after the config is written, or Cancel on quit or lockout.
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Threading
Imports System.IO
Imports System.Data.SqlClient
Imports System.Configuration
Public Class ProductKey
    ''' <summary>
    ''' Written by the background IP thread and read by the key check; it stays empty until that
    ''' thread finishes.
    ''' </summary>
    Dim glIPAddress As String = ""
    ''' <summary>
    ''' Ensures at most one IP lookup thread per form instance.
    ''' </summary>
    Dim bIPThreadStarted As Boolean = False
    Dim glShowTestCheck As Boolean = False

    ''' <summary>
    ''' When showTestCheck is false the test checkbox is hidden, and the key check then ignores it
    ''' because it also requires Visible.
    ''' </summary>
    Public Sub New(showTestCheck As Boolean)
        InitializeComponent()
        glShowTestCheck = showTestCheck
    End Sub

    Private Sub ProductKey_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try

            ' The serial number is fetched only when empty, so a value already held is reused.
            If glDiskSerialNumber = "" Then
                glDiskSerialNumber = GetDiskDriveSerialNumber(1)
            End If

            lblContactInfo.Text = "Contact " & distributor & vbLf
            txtTel.Text = " Tel: " & distributorSupportTel & vbLf
            txtEmail.Text = " Email: " & distributorSupportEmail
            lblSecurity.Text = "For security reasons, 3 failed attempts will lock you out for 5 minutes." & vbCrLf & "10 failed attempts will lock you out permanently, And the practice owner will need to contact support."
            lblExample.Text = "The cydeTo product key looks similar to this:" & vbCrLf & "PRODUCT KEY: XXXX-XXXX-XXXX-XXXX-XXXXXXX"

            If glShowTestCheck = True Then
                chkLinkToTest.Visible = True
            Else
                chkLinkToTest.Visible = False
            End If

            ' Raising TopMost and then clearing it brings the form to the front without keeping it
            ' above other windows.
            TopMost = True
            Visible = True
            TopMost = False

            ' Runs in the background so the web requests do not delay showing the form.
            mGetExternalIP_Threaded()

            Dim sWinVersion As String = GetWindowsVersion()
            ' A non-empty result is the version name to warn about; an empty string means no
            ' warning.
            If sWinVersion <> "" Then
                lblUnsupported.Text = "WARNING - "
                lblUnsupported.Text = lblUnsupported.Text & sWinVersion & " is no longer supported by Microsoft, therefore, for sucurity reasons, auto update may not be able to take place. We recommend this machine is updated or replaced. cydeTo can therefore take no responsibility for updates and any data security or processing issues."
                lblUnsupported.Visible = True
            End If


        Catch ex As Exception
            TopMost = False
            MessageBoxShow(Me, "An unexpected error occurred whilst attempting to load the product key data." & vbLf & "Please contact " & distributor & " for assistance, quoting the error message below." & vbLf & vbLf & "Error Message: " & ReadException(ex), "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, 1)
        End Try

    End Sub

    Private Sub mGetExternalIP_Threaded()
        If bIPThreadStarted = False Then
            Dim oThread As New Thread(AddressOf mGetExternalIP_Threadable)
            oThread.Start()
            bIPThreadStarted = True
        End If
    End Sub
    ''' <summary>
    ''' Tries ipify first and falls back to scraping the dyndns page only when fnGetIP returns its
    ''' "ERROR" marker.
    ''' </summary>
    Private Sub mGetExternalIP_Threadable()
        Dim sIP As String = fnGetIP()
        If sIP = "ERROR" Then
            sIP = Old_GetExternalIP()
        End If

        glIPAddress = sIP
    End Sub

    Private Function fnGetIP() As String
        Try
            Dim wc As New System.Net.WebClient()
            Dim webAddress = "https://api.ipify.org"
            ' Assigning to the function name sets the return value; any exception gives "ERROR",
            ' the marker checked by the caller.
            fnGetIP = wc.DownloadString(webAddress)
            wc.Dispose()
        Catch ex As Exception
            fnGetIP = "ERROR"
        End Try

    End Function

    Private Function Old_GetExternalIP() As String
        Try
            Dim externalip As String = (New WebClient).DownloadString("http://checkip.dyndns.org/")
            ' Takes the first dotted-quad in the page; if none matches, indexing the empty
            ' collection throws and the catch returns "IP NOT FOUND".
            externalip = (New Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}")).Matches(externalip)(0).ToString()
            Old_GetExternalIP = externalip
        Catch
            Old_GetExternalIP = "IP NOT FOUND"
        End Try
    End Function

    Private Sub btnCheckKey_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckKey.Click
        Try
            Dim sConnString As String = ""
            Dim iFailedAttempts As Integer = 0

            ' Keys of five characters or fewer never reach the database and only get the "Please
            ' enter" prompt.
            If txtProductKey.Text.Length > 5 Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter
                        da.SelectCommand = New SqlCommand
                        da.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToSupportConnectionString)
                        da.SelectCommand.CommandText = "GetCustomerFromKey"
                        da.SelectCommand.CommandType = CommandType.StoredProcedure
                        da.SelectCommand.Connection.Open()
                        da.SelectCommand.Parameters.AddWithValue("@Key", txtProductKey.Text)
                        da.SelectCommand.Parameters.AddWithValue("@ComputerName", System.Environment.MachineName.ToString)
                        da.SelectCommand.Parameters.AddWithValue("@DiskSerialNumber", glDiskSerialNumber)
                        da.SelectCommand.Parameters.AddWithValue("@ComputerIP", glIPAddress)
                        da.Fill(dt)

                        ' Columns are read by position: the third holds the encrypted connection
                        ' string and the eighth the failure count. With no row, both stay at their
                        ' defaults, so the plain invalid message shows and the form stays open.
                        If dt.Rows.Count > 0 Then
                            sConnString = dt.Rows(0).Item(2).ToString
                            iFailedAttempts = CInt(dt.Rows(0).Item(7))
                        End If

                    End Using
                End Using

                ' Failure counts choose the message: 0 to 2 lets the user retry; 3 to 9 shows the
                ' five-minute lock; 10 to 99 the daily lock; over 99 the system-wide lock. For
                ' example, 5 passes "> 2", fails "> 99" and "> 9", so the five-minute message
                ' shows and the dialog closes with Cancel.
                If sConnString = "" Then
                    If iFailedAttempts < 3 Then
                        MessageBoxShow(Me, "Your product key is invalid." & vbLf & "Please enter your correct product key.", "Invalid Product Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
                    ElseIf iFailedAttempts > 2 Then
                        If iFailedAttempts > 99 Then
                            MessageBoxShow(Me, "Your product key is invalid." & vbLf & "The number of system product key attempts has been exceeded for today and will be locked down until tomorrow." & vbLf & "Please contact " & distributor & " for assistance", "Invalid Product Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
                        ElseIf iFailedAttempts > 9 Then
                            MessageBoxShow(Me, "Your product key is invalid." & vbLf & "Your number of product key attempts has been exceeded for today and will be locked down until tomorrow." & vbLf & "Please contact " & distributor & " for assistance", "Invalid Product Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
                        Else
                            MessageBoxShow(Me, "Your product key is invalid." & vbLf & "Your number of product key attempts in 5 minutes has been exceeded and will be locked down for the next 5 minutes." & vbLf & "Please contact " & distributor & " for assistance", "Invalid Product Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
                        End If
                        DialogResult = DialogResult.Cancel
                        Close()
                    End If
                Else
                    'Check config file exist in ProgramData Folder
                    If File.Exists(sysProgramDataFolder & "\cydeTo.exe.config") Then
                        ' File.Copy without overwrite throws if the target exists, so any old
                        ' config is removed before the template is copied.
                        File.Delete(sysProgramDataFolder & "\cydeTo.exe.config")
                    End If
                    If File.Exists(Application.StartupPath & "\ManagementReports.exe.config") Then
                        ' The ManagementReports config in the startup folder serves as the
                        ' template for the new file.
                        File.Copy(Application.StartupPath & "\ManagementReports.exe.config", sysProgramDataFolder & "\cydeTo.exe.config")
                    End If
                    'Decrypt connection string and write it into config file
                    sConnString = DecryptText(sConnString)

                    ' With the test box shown and ticked, the database name is swapped. For
                    ' example, Initial Catalog=Practice becomes cydeTo_Test by replacing the text
                    ' "Practice" in the string.
                    If chkLinkToTest.Checked = True And chkLinkToTest.Visible = True Then
                        Dim oNewConnString As New SqlConnectionStringBuilder(sConnString)
                        Dim sDBName As String = oNewConnString.InitialCatalog
                        sConnString = sConnString.Replace(sDBName, "cydeTo_Test")
                    End If

                    Dim configFileName As ExeConfigurationFileMap = New ExeConfigurationFileMap
                    configFileName.ExeConfigFilename = sysProgramDataFolder & "\cydeTo.exe.config"
                    Dim config As System.Configuration.Configuration = ConfigurationManager.OpenMappedExeConfiguration(configFileName, ConfigurationUserLevel.None)

                    ' The template must already contain this named connection string entry, or the
                    ' indexer gives Nothing and setting ConnectionString throws into the catch.
                    config.ConnectionStrings.ConnectionStrings("ManagementReports.My.MySettings.CydeToConnectionString").ConnectionString = sConnString

                    ' The plain string is saved first; protection is applied afterwards to the
                    ' file on disk.
                    config.Save(ConfigurationSaveMode.Modified, True)
                    Dim oConnectionProtection As ConfigurationLibrary_vb.ConnectionProtection = New ConfigurationLibrary_vb.ConnectionProtection(sysProgramDataFolder & "\cydeTo.exe")

                    ' Encryption is requested only when the file is not already reported as
                    ' protected.
                    If oConnectionProtection.IsProtectedMappedExe(configFileName) = False Then
                        oConnectionProtection.EncryptFileMappedExe(configFileName)
                    End If

                    ' OK tells the caller that a config with a connection string has been written.
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Else
                MessageBoxShow(Me, "Please enter your product key.", "Invalid Product Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
            End If
        Catch ex As Exception
            MessageBoxShow(Me, "An unexpected error occurred whilst attempting to check you product key." & vbLf & "Please contact " & distributor & " for assistance, quoting the error message below." & vbLf & vbLf & "Error Message:  " & ReadException(ex), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 1)
        End Try
    End Sub

    Private Sub BtnQuit_Click(sender As System.Object, e As System.EventArgs) Handles btnQuit.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub ProductKey_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires once the form is visible, so the cursor lands in the key box ready for
        ' typing.
        txtProductKey.Focus()
    End Sub
End Class
