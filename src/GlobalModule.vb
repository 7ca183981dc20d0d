' Holds application-wide state and helpers for a Windows Forms client: version and support
' strings, a colour palette, a custom message dialog, a login check, DES text encryption,
' recursive form theming and machine information. MessageBoxShow turns a standard button set into
' captions for ShowMessageBox. ShowMessageBox builds a MyMessageBox, tags each button with a
' DialogResult through GetFromText and maps the closed dialog back to a MsgBoxResult number.
' FormColour and ControlColour read the gl colour fields at call time, so a theme routine such as
' ThemeGray has to run before forms are coloured. Error handlers across the module report through
' MessageBoxShow, using ReadException for nested messages.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data, System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports System.Drawing


Module GlobalModule
    Public sysCurrentVersion As String = "1.1.4.0"
    Public sysCurrentBuild As String = "1.1.8.0"
    Public sysUpdatePath As String = "https://cydetodownload.example/ManagementReports/index.html"
    Public sysLatestBuild As String = ""
    Public buildFileToInstall As String = ""

    Public sysDatabaseVersion As String = ""


    ''' <summary>
    ''' Inserted into the error texts of MessageBoxShow, ShowMessageBox and CheckCredentials, into
    ''' the caption of the extra contact button, and into the wording that ShowMessageBox strips
    ''' from network error messages. That stripping only matches while the error texts are built
    ''' from this same value.
    ''' </summary>
    Public distributor As String = "cydeTo"
    Public distributorSupportEmail As String = "support@cydeto.example"
    Public distributorSupportTel As String = "+44 (0)1234 567 890"

    ''' <summary>
    ''' Passed to every MyMessageBox that ShowMessageBox creates; it stays an empty string until
    ''' something assigns it.
    ''' </summary>
    Public sysUserName As String = ""
    ''' <summary>
    ''' Evaluated once, when the module is first touched: the machine-wide application data folder
    ''' with a fixed subfolder name appended and no trailing backslash.
    ''' </summary>
    Public sysProgramDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\cydeTo"


    Public sysComputerID As Integer = 0

    Public sysCountryID As Integer = 1

    ''' <summary>
    ''' Both objects are created during module initialisation, so a failure constructing either one
    ''' surfaces as a type initialisation error on the first use of any member of this module.
    ''' </summary>
    Public parameterAdapter As New cydeToDataSetTableAdapters.GetBranchParametersTableAdapter
    Public parameterTable As New cydeToDataSet.GetBranchParametersDataTable

    ''' <summary>
    ''' While this is True, ShowMessageBox returns 0 at once without creating a dialog. Messages
    ''' raised during shutdown are therefore dropped, and callers receive neither OK nor Cancel.
    ''' </summary>
    Public glAppIsClosing As Boolean = False

    Public glColorTheme As String = ""
    Public glColorThemeID As Guid = Guid.Empty
    ''' <summary>
    ''' Starting palette, used until a theme routine overwrites it. Each region (parent, top,
    ''' bottom, left, right, child) has two back colours, a font colour, and button back and font
    ''' colours. ControlColour takes a region's colours from its Color1, Font and Button fields.
    ''' </summary>
    Public glParentColor1 As System.Drawing.Color = Color.DimGray
    Public glParentColor2 As System.Drawing.Color = Color.Black
    Public glParentColorFont As Drawing.Color = Color.White
    Public glParentColorButtonBack As Drawing.Color = Color.Transparent
    Public glParentColorButtonFont As Drawing.Color = Color.White
    Public glTopColor1 As System.Drawing.Color = Color.DimGray
    Public glTopColor2 As System.Drawing.Color = Color.DimGray
    Public glTopColorFont As Drawing.Color = Color.White
    Public glTopColorButtonBack As Drawing.Color = Color.DimGray
    Public glTopColorButtonFont As Drawing.Color = Color.White
    Public glBottomColor1 As System.Drawing.Color = Color.White
    Public glBottomColor2 As System.Drawing.Color = Color.White
    Public glBottomColorFont As Drawing.Color = Color.Black
    Public glBottomColorButtonBack As Drawing.Color = Color.White
    Public glBottomColorButtonFont As Drawing.Color = Color.Black
    Public glLeftColor1 As System.Drawing.Color = Color.White
    Public glLeftColor2 As System.Drawing.Color = Color.White
    Public glLeftColorFont As Drawing.Color = Color.Black
    Public glLeftColorButtonBack As Drawing.Color = Color.White
    Public glLeftColorButtonFont As Drawing.Color = Color.Black
    Public glRightColor1 As System.Drawing.Color = Color.White
    Public glRightColor2 As System.Drawing.Color = Color.White
    Public glRightColorFont As Drawing.Color = Color.Black
    Public glRightColorButtonBack As Drawing.Color = Color.White
    Public glRightColorButtonFont As Drawing.Color = Color.Black
    Public glChildColor1 As Drawing.Color = Color.White
    Public glChildColor2 As Drawing.Color = Color.White
    Public glChildColorFont As Drawing.Color = Color.Black
    Public glChildColorButtonBack As Drawing.Color = Color.White
    Public glChildColorButtonFont As Drawing.Color = Color.Black
    ''' <summary>
    ''' Applied to TextBox, ComboBox and DateTimePicker only when ControlColour is working with the
    ''' child palette.
    ''' </summary>
    Public glChildColorTextBoxBack As Drawing.Color = Color.White
    Public glChildColorTextBoxFont As Drawing.Color = Color.Black
    ''' <summary>
    ''' ThemeGray leaves this unchanged; ControlColour derives its selection colours from the back
    ''' colour through GetSelectionColour.
    ''' </summary>
    Public glSelectionBackColor As Drawing.Color = Color.Gray
    Public glWarningColor As Drawing.Color = Color.Red
    Public glHighlightChildColor As Drawing.Color = Color.Yellow
    Public glHighlightBottomFontColor As Drawing.Color = Color.Yellow

    Public gluri As Uri

    Public glNewVersion As Boolean = False
    ''' <summary>
    ''' Overwritten by GetDiskDriveSerialNumber with each physical media serial it reads and then
    ''' with the value it returns. If that call fails after reading some serials, this keeps the
    ''' last serial read while the function returns an empty string.
    ''' </summary>
    Public glDiskSerialNumber As String


    ''' <summary>
    ''' Mirrors MessageBox.Show but returns the MsgBoxResult number as an Integer, or 0 when the
    ''' dialog could not be shown or the application is closing. The icon is passed on as its
    ''' numeric value, which ShowMessageBox treats as a message type. defaultButton accepts either 1
    ''' to 3 or the MessageBoxDefaultButton values.
    ''' </summary>
    Public Function MessageBoxShow(ParentForm As Form, mess As String, Optional title As String = "cydeTo", Optional but As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK, Optional icn As System.Windows.Forms.MessageBoxIcon = Windows.Forms.MessageBoxIcon.Asterisk, Optional defaultButton As Integer = 1) As Integer
        '>> Buttons    0 = OK
        '              1 = OK, Cancel
        '              2 = Abort, Retry, Ignore
        '              3 = Yes, No, Cancel
        '              4 = Yes, No
        '              5 = Retry, Cancel


        Dim defb As Integer = 1
        Dim res As Integer = 0

        If Not IsNothing(defaultButton) Then
            ' MessageBoxDefaultButton values are 0, 256 and 512, so both styles land on a 1-based
            ' index. Passing MessageBoxDefaultButton.Button2 (256) or 2 gives defb 2, and any
            ' other number keeps 1.
            Select Case defaultButton
                Case 1, MessageBoxDefaultButton.Button1
                    defb = 1
                Case 2, MessageBoxDefaultButton.Button2
                    defb = 2
                Case 3, MessageBoxDefaultButton.Button3
                    defb = 3
            End Select

        End If
        Try
            ' Captions are handed over as fixed button slots, and the affirmative choice is not in
            ' the first slot; YesNo, for example, puts No on btn1 and Yes on btn2. OK and any
            ' unlisted value fall to Case Else, which shows a single Ok button.
            Select Case but
                Case MessageBoxButtons.AbortRetryIgnore
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "Abort", "Ignore", "Retry", "")
                Case MessageBoxButtons.OKCancel
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "Cancel", "Ok", "", "")
                Case MessageBoxButtons.RetryCancel
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "Cancel", "Retry", "", "")
                Case MessageBoxButtons.YesNo
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "No", "Yes", "", "")
                Case MessageBoxButtons.YesNoCancel
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "Cancel", "No", "Yes", "")
                Case Else
                    res = ShowMessageBox(ParentForm, mess, title, defb, icn, "Ok", "", "", "")
            End Select

        Catch ex As Exception
            ' The custom dialog failed, so the built-in MsgBox shows the failure together with the
            ' original text, and res stays 0.
            MsgBox("An unexpected error occurred whilst attempting to display a message." + vbLf +
                   "Please contact " & distributor & " for assistance, quoting the error message below." + vbLf + vbLf +
                   "Error Message: " & ex.Message & vbLf + vbLf +
                   "Original Message: " & mess, MsgBoxStyle.Critical, "Error")
        End Try

        Return res

    End Function
    ''' <summary>
    ''' Fills a MyMessageBox with up to four captioned buttons, an icon and the text, shows it
    ''' modally and converts its DialogResult into a MsgBoxResult number. messageType accepts the
    ''' codes 1 to 5 or MessageBoxIcon values. GetFromText matches each caption to a DialogResult
    ''' value, which is stored in that button's Tag.
    ''' </summary>
    Public Function ShowMessageBox(ParentForm As Form, mess As String, title As String, myDefaultButton As Integer,
                                   Optional messageType As Integer = 1, Optional button1Text As String = "", Optional button2Text As String = "",
                                Optional button3Text As String = "", Optional button4Text As String = "") As Integer
        Dim messageResult As Integer = 0
        ' Checked before any form or image is created, so nothing needs disposing on this path.
        If glAppIsClosing = True Then Return messageResult

        Try
            Dim mb As New MyMessageBox(myDefaultButton, sysUserName)

            'Dimension the image variables and assign values
            Dim imgPuzzled As Drawing.Image = My.Resources.icons8_puzzled_40
            Dim imgInfo As Drawing.Image = My.Resources.icons8_info_40
            Dim imgChat As Drawing.Image = My.Resources.icons8_chat_40
            Dim imgQuestion As Drawing.Image = My.Resources.icons8_Question_40
            Dim imgExclaim As Drawing.Image = My.Resources.icons8_Explenation_40
            Dim imgSuccess As Drawing.Image = My.Resources.icons8_success_40
            Dim imgError As Drawing.Image = My.Resources.icons8_error_cloud_40

            Dim imgOk As Drawing.Image = My.Resources.icons8_ok_30
            Dim imgDelete As Drawing.Image = My.Resources.icons8_delete_30
            Dim imgCancel As Drawing.Image = My.Resources.icons8_cancel_30
            Dim imgRetry As Drawing.Image = My.Resources.icons8_repeat_30

            ' Clearing TopMost on the caller keeps that form from staying above the modal dialog.
            If Not IsNothing(ParentForm) Then ParentForm.TopMost = False

            'Sets the owner of the message box to the parent form so the message 
            'box will not display in the taskbar and can never be in focus 
            'behind other forms.
            Dim openCurrentForm As Form
            ' The loop stops at the first open Reports form. That form becomes the owner only when
            ' the caller passed no form, so a caller-supplied parent always wins. A form disposed
            ' during enumeration is skipped by swallowing ObjectDisposedException.
            For Each openCurrentForm In Application.OpenForms
                Try
                    If TypeOf (openCurrentForm) Is Reports Then
                        If IsNothing(ParentForm) Then ParentForm = openCurrentForm
                        Exit For
                    End If
                Catch ex As ObjectDisposedException

                End Try

            Next
            mb.Text = title
            ' An empty title falls back to the default caption.
            If mb.Text = "" Then
                mb.Text = "cydeTo"
            End If

            mb.lblMessage.Text = mess

            ' All four buttons start hidden, and only slots that receive a caption are shown.
            mb.btn1.Visible = False
            mb.btn2.Visible = False
            mb.btn3.Visible = False
            mb.btn4.Visible = False

            'sets the text, status and image of the buttons - depending on those available in the message type 
            If button1Text = "" And button2Text = "" And button3Text = "" And button4Text = "" Then
                mb.btn1.Text = "  Ok"
                mb.btn1.Tag = GetFromText("Ok")
                mb.btn1.Visible = True
                mb.btn1.Image = imgOk
            Else
                If Not button1Text = "" Then
                    ' The two leading spaces separate the caption from the button image. The tag
                    ' holds the DialogResult number, so the IsNumeric test passes for any caption,
                    ' and the image follows that number. In this first slot No gets the cancel
                    ' image, while the other slots use the delete image; Abort, Ignore and None
                    ' get no image.
                    mb.btn1.Text = "  " & button1Text
                    mb.btn1.Tag = GetFromText(button1Text)
                    mb.btn1.Visible = True
                    If IsNumeric(Nz(mb.btn1.Tag, "").ToString) Then
                        Select Case mb.btn1.Tag
                            Case DialogResult.OK
                                mb.btn1.Image = imgOk
                            Case DialogResult.Cancel
                                mb.btn1.Image = imgCancel
                            Case DialogResult.Yes
                                mb.btn1.Image = imgOk
                            Case DialogResult.No
                                mb.btn1.Image = imgCancel
                            Case DialogResult.Retry
                                mb.btn1.Image = imgRetry

                        End Select
                    End If
                End If
                ' Same scheme as btn1. For YesNo this slot is Yes (tag 6), which takes the ok
                ' image; for OKCancel it is Ok.
                If Not button2Text = "" Then
                    mb.btn2.Text = "  " & button2Text
                    mb.btn2.Tag = GetFromText(button2Text)
                    mb.btn2.Visible = True
                    If IsNumeric(Nz(mb.btn2.Tag, "").ToString) Then
                        Select Case mb.btn2.Tag
                            Case DialogResult.OK
                                mb.btn2.Image = imgOk
                            Case DialogResult.Cancel
                                mb.btn2.Image = imgCancel
                            Case DialogResult.Yes
                                mb.btn2.Image = imgOk
                            Case DialogResult.No
                                mb.btn2.Image = imgDelete
                            Case DialogResult.Retry
                                mb.btn2.Image = imgRetry

                        End Select
                    End If

                End If
                ' Third slot, used for Yes in YesNoCancel and Retry in AbortRetryIgnore; the same
                ' tag and image rules apply.
                If Not button3Text = "" Then
                    mb.btn3.Text = "  " & button3Text
                    mb.btn3.Tag = GetFromText(button3Text)
                    mb.btn3.Visible = True
                    'Sets the image for known messages 
                    If IsNumeric(Nz(mb.btn3.Tag, "").ToString) Then
                        Select Case mb.btn3.Tag
                            Case DialogResult.OK
                                mb.btn3.Image = imgOk
                            Case DialogResult.Cancel
                                mb.btn3.Image = imgCancel
                            Case DialogResult.Yes
                                mb.btn3.Image = imgOk
                            Case DialogResult.No
                                mb.btn3.Image = imgDelete
                            Case DialogResult.Retry
                                mb.btn3.Image = imgRetry

                        End Select
                    End If
                End If

                ' The fourth slot gets a caption and tag here, but its image step below runs
                ' outside this If. With no fourth caption it therefore acts on whatever Tag btn4
                ' already carries; Nz turns a missing tag into an empty string, which IsNumeric
                ' rejects.
                If Not button4Text = "" Then
                    mb.btn4.Text = "  " & button4Text
                    mb.btn4.Tag = GetFromText(button4Text)
                    mb.btn4.Visible = True

                End If

                'Sets the image for known messages 
                If IsNumeric(Nz(mb.btn4.Tag, "").ToString) Then
                    Select Case CInt(mb.btn4.Tag)
                        Case DialogResult.OK
                            mb.btn4.Image = imgOk
                        Case DialogResult.Cancel
                            mb.btn4.Image = imgCancel
                        Case DialogResult.Yes
                            mb.btn4.Image = imgOk
                        Case DialogResult.No
                            mb.btn4.Image = imgDelete
                        Case DialogResult.Retry
                            mb.btn4.Image = imgRetry

                    End Select
                End If
            End If

            'sets the Icon type according to the required message type  
            Select Case messageType
                Case 1, MessageBoxIcon.Information
                    mb.pbMsgIcon.Image = imgInfo
                Case 2
                    mb.pbMsgIcon.Image = imgChat
                Case 3, MessageBoxIcon.Question
                    mb.pbMsgIcon.Image = imgQuestion
                Case 4, MessageBoxIcon.Exclamation
                    mb.pbMsgIcon.Image = imgExclaim
                Case 5
                    mb.pbMsgIcon.Image = imgSuccess
                ' Error (16) and None (0) show the puzzled image. When the fourth slot is free
                ' they also add an auto-sized button naming the distributor; no Tag is set for it
                ' here.
                Case MessageBoxIcon.Error, MessageBoxIcon.None
                    mb.pbMsgIcon.Image = imgPuzzled
                    If Not mb.btn4.Visible Then
                        mb.btn4.AutoSize = True
                        mb.btn4.Text = " Contact " & distributor & " "
                        mb.btn4.Visible = True
                    End If
                    ' Any message containing the semaphore timeout text is rewritten into network
                    ' guidance, and the icon and title set above are replaced.
                    If mess.Contains("The semaphore timeout period has expired") Then
                        Dim txtMsg As String = "Network Problem"
                        ' Runs only when the label is present and not at the very start. Mid keeps
                        ' as many characters as the label's position, so the kept text ends with
                        ' the label's first letter: with the label at position 120, characters 1
                        ' to 120 are kept.
                        If InStr(mess, "Error Message: ") > 1 Then
                            txtMsg = Mid(mess, 1, InStr(mess, "Error Message: "))
                            ' Strips the standard wording that callers such as CheckCredentials
                            ' put around their message, leaving the action phrase, e.g. "check the
                            ' login credentials.". The second Replace only matches when the
                            ' distributor value and the two line feeds are exactly as in those
                            ' messages.
                            txtMsg = txtMsg.Replace("An unexpected error occurred whilst attempting to ", "")
                            txtMsg = txtMsg.Replace("Please contact " & distributor & " for assistance, quoting the error message below." & vbLf + vbLf, "")
                        End If

                        ' Guidance is appended one line at a time, each line ending in a line
                        ' feed, after the kept phrase or after the "Network Problem" default.
                        txtMsg = txtMsg & vbLf & "There was a problem with your PC connecting to the network." & vbLf

                        txtMsg = txtMsg & "This is usually a temporary problem, relating to your computers network configuration or firewall." & vbLf

                        txtMsg = txtMsg & "If the then problem persists, ask your IT company to try the following on your pc: " & vbLf
                        txtMsg = txtMsg & "  1. Update network adapters drivers." & vbLf
                        txtMsg = txtMsg & "  2. Repair system files and bad sectors." & vbLf
                        txtMsg = txtMsg & "  3. Temporarily disabling your firewall and antivirus protection." & vbLf

                        txtMsg = txtMsg & "  4. Initiate a clean boot." & vbLf
                        mb.pbMsgIcon.Image = imgError
                        mb.Text = "Network Problem"
                        mb.lblMessage.Text = txtMsg
                    End If


                Case Else
                    mb.pbMsgIcon.Image = imgInfo
            End Select
            'ShowDialog of the message box, parented appropriately
            Dim result As String
            ' An owner is passed only when one exists and is not disposed; otherwise the dialog is
            ' shown without an owner.
            If IsNothing(ParentForm) Then
                mb.ShowDialog()
            Else
                If ParentForm.IsDisposed Then
                    mb.ShowDialog()
                Else
                    mb.ShowDialog(ParentForm)

                End If
            End If
            ' DialogResult and MsgBoxResult share their numbering (OK 1, Cancel 2, Abort 3, Retry
            ' 4, Ignore 5, Yes 6, No 7), so the value passes through the String variable and is
            ' compared directly. None (0), such as closing the dialog without a button, counts as
            ' Cancel; any other number becomes Ok.
            result = mb.DialogResult
            Select Case result
                Case DialogResult.None
                    messageResult = MsgBoxResult.Cancel
                Case Is = MsgBoxResult.Ok
                    '>> OK Pressed
                    messageResult = MsgBoxResult.Ok
                Case Is = MsgBoxResult.Cancel
                    '>> Cancel Pressed
                    messageResult = MsgBoxResult.Cancel
                Case Is = MsgBoxResult.Abort
                    '>> Abort Pressed
                    messageResult = MsgBoxResult.Abort
                Case Is = MsgBoxResult.Retry
                    '>> Retry Pressed
                    messageResult = MsgBoxResult.Retry
                Case Is = MsgBoxResult.Ignore
                    '>> Ignore Pressed
                    messageResult = MsgBoxResult.Ignore
                Case Is = MsgBoxResult.Yes
                    '>> Yes Pressed
                    messageResult = MsgBoxResult.Yes
                Case Is = MsgBoxResult.No
                    '>> No Pressed
                    messageResult = MsgBoxResult.No
                Case Else
                    messageResult = MsgBoxResult.Ok
            End Select
            ' The dialog and images are released only after the result has been read from the
            ' dialog.
            mb.Dispose()

            imgPuzzled.Dispose()
            imgInfo.Dispose()
            imgChat.Dispose()
            imgQuestion.Dispose()
            imgExclaim.Dispose()
            imgSuccess.Dispose()

            imgOk.Dispose()
            imgDelete.Dispose()
            imgCancel.Dispose()
            imgRetry.Dispose()
            imgError.Dispose()


        Catch ex As Exception
            ' Built-in fallback for when building or showing the dialog fails. messageResult keeps
            ' whatever it held, normally 0.
            MsgBox("An unexpected error occurred whilst attempting to display a message box." + vbLf +
                   "Please contact " & distributor & " for assistance, quoting the error message below." + vbLf + vbLf +
                   "Error Message:    " & ex.Message & vbLf + vbLf +
                   "Original Message: " & mess, MsgBoxStyle.Critical, "Error")
        End Try

        Return messageResult
    End Function

    ''' <summary>
    ''' Looks up a caption's DialogResult by exact text. Any other caption, such as "Ok" or a custom
    ''' label, returns OK, so only the caption "None" produces DialogResult.None.
    ''' </summary>
    Public Function GetFromText(buttonTxt As String) As Integer
        Select Case buttonTxt
            Case "None"
                Return DialogResult.None
            Case "OK"
                Return DialogResult.OK
            Case "Cancel"
                Return DialogResult.Cancel
            Case "Abort"
                Return DialogResult.Abort
            Case "Retry"
                Return DialogResult.Retry
            Case "Ignore"
                Return DialogResult.Ignore
            Case "Yes"
                Return DialogResult.Yes
            Case "No"
                Return DialogResult.No
            Case Else
                Return DialogResult.OK
        End Select

    End Function


    ''' <summary>
    ''' Returns myDefault for Nothing, for DBNull, for an object whose ToString is empty and for one
    ''' whose ToString throws. Otherwise it returns the original object, not its string:
    ''' Nz(DBNull.Value, 0) gives 0, and Nz(5) gives the Integer 5.
    ''' </summary>
    Public Function Nz(ByVal value As Object,
       Optional ByVal myDefault As Object = "") As Object

        Try
            If value Is Nothing OrElse IsDBNull(value) OrElse value.ToString() = "" Then
                Return myDefault
            Else
                Return value
            End If
        Catch ex As Exception
            Return myDefault
        End Try

    End Function

    ''' <summary>
    ''' Sends the encrypted password to the CheckLogin stored procedure. When exactly one row comes
    ''' back, it returns that row's first column converted to Short; zero or several rows give 0.
    ''' Any error is shown to the user and also gives 0.
    ''' </summary>
    Public Function CheckCredentials(password As String, branchID As Integer, Optional mustBeSuperUser As Boolean = False) As Short
        '>>
        '>> returns 0 if login fails
        '>> returns 1 if login is successful and user is a normal user
        '>> returns 2 if login is successful and user is a super user

        Dim loginRes As Integer = 0
        Dim isSuperUser As Boolean = False

        Try
            Try


                Dim dt As New System.Data.DataTable
                Dim adap As New System.Data.SqlClient.SqlDataAdapter
                adap.SelectCommand = New SqlClient.SqlCommand
                ' Each call opens a new connection from the settings connection string, and the
                ' success path closes it after Fill.
                adap.SelectCommand.Connection = New SqlClient.SqlConnection(My.Settings.CydeToConnectionString)
                adap.SelectCommand.CommandText = "CheckLogin"
                adap.SelectCommand.CommandType = CommandType.StoredProcedure
                adap.SelectCommand.Connection.Open()
                ' The password is sent only in encrypted form. EncryptText uses a fixed key and
                ' IV, so the same password always produces the same Base64 text.
                adap.SelectCommand.Parameters.AddWithValue("@Password", EncryptText(password))

                ' A branch of 0 is sent as SQL NULL rather than as the number 0.
                If branchID = 0 Then
                    adap.SelectCommand.Parameters.AddWithValue("@BranchID", DBNull.Value)
                Else
                    adap.SelectCommand.Parameters.AddWithValue("@BranchID", branchID)
                End If

                ' Fill leaves an already open connection open, which is why it is closed
                ' explicitly afterwards.
                adap.Fill(dt)
                adap.SelectCommand.Connection.Close()
                adap.Dispose()
                ' A single row whose first column is 2 returns 2; two returned rows give 0, just
                ' as no rows do.
                If dt.Rows.Count = 1 Then
                    Return dt.Rows(0).Item(0)
                Else
                    Return 0
                End If

            Catch ex As Exception
                ' ReadException appends the messages of inner exceptions to the text shown.
                Dim errorMsg As String = ReadException(ex)
                MessageBoxShow(Nothing, "An unexpected error occurred whilst attempting to check the login credentials." & vbLf &
                               "Please contact " & distributor & " for assistance, quoting the error message below." & vbLf & vbLf &
                               "Error Message:   " & errorMsg,
                               "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End Try

        Catch ex As Exception
            ' The outer handler catches anything thrown while the inner handler was reporting, and
            ' still returns 0.
            MessageBoxShow(Nothing, "An unexpected error occurred whilst attempting to check the login credentials." & vbLf &
                           "Please contact " & distributor & " for assistance, quoting the error message below." & vbLf & vbLf &
                           "Error Message: " & ReadException(ex),
                           "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Joins the message chain from outermost to innermost, with a dashed line between each pair,
    ''' by recursing once per inner exception. An exception "A" with inner exception "B" gives "A",
    ''' newline, "---------", newline, "B".
    ''' </summary>
    Public Function ReadException(ex As Exception) As String

        Dim message As String = ex.Message

        If ex.InnerException IsNot Nothing Then
            message &= vbNewLine & "---------" & vbNewLine & ReadException(ex.InnerException)
        End If

        Return message

    End Function

    Public Function GetBranchParameters(ParentForm As Form) As Object
        Dim res As Object = True

        Return res
    End Function
    ''' <summary>
    ''' Counts every Win32_PhysicalMedia instance from 1 and returns the serial of instance number
    ''' DiskCont if that instance has one. If none matches, it falls back to the volume serial of
    ''' the drive the application starts from. Any exception returns an empty string.
    ''' </summary>
    Public Function GetDiskDriveSerialNumber(DiskCont As Integer) As String
        '=> Purpose:          This function is used to Get a computers Disk Serial Number
        '=> Description:      Returns the Disk Drive Serial Number



        Try
            ' Assigning the function name presets the return value to an empty string.
            GetDiskDriveSerialNumber = ""
            Dim objs As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")

            ' cont advances for every instance, including those without a serial, so DiskCont
            ' counts media rather than serials. With DiskCont 2 and a second instance that has no
            ' serial, the loop returns nothing and the fallback runs.
            Dim cont As Integer = 1
            Dim ob As ManagementObject
            ' objs.Get runs the WMI query, and the order in which instances come back decides
            ' which medium DiskCont 1, 2 and so on refer to.
            For Each ob In objs.[Get]
                If ob("SerialNumber") IsNot Nothing Then

                    glDiskSerialNumber = ob("SerialNumber").ToString()
                    If cont = DiskCont Then
                        Return glDiskSerialNumber
                    End If
                End If
                cont = cont + 1
            Next


            'Get and set the serial number for the fix drive
            Dim fs As Object = CreateObject("Scripting.FileSystemObject")
            Dim drv As Object
            Dim vsn As Integer

            drv = fs.GetDrive(fs.GetDriveName(System.Windows.Forms.Application.StartupPath()))

            ' A drive that is not ready yields -1 instead of a serial.
            If drv.IsReady Then vsn = drv.SerialNumber Else vsn = -1
            drv = Nothing


            ' Formats the serial in hexadecimal with at least two digits. A negative serial prints
            ' as its 32-bit two's complement, so -1 becomes FFFFFFFF.
            glDiskSerialNumber = vsn.ToString("X2")
            Return glDiskSerialNumber


        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Overwrites the palette fields that FormColour and ControlColour read; forms already coloured
    ''' keep their colours until those routines run again. Compared with the starting values, the
    ''' parent back becomes Black, and the bottom and right regions become DimGray with white text.
    ''' The bottom, left and right button backs become Transparent, which ControlColour treats as
    ''' "use the region back". glSelectionBackColor is left unchanged.
    ''' </summary>
    Public Sub ThemeGray()
        'Sets the global color values
        glParentColor1 = Color.Black
        glParentColor2 = Color.LightGray
        glParentColorFont = Color.White
        glParentColorButtonBack = Color.Transparent
        glParentColorButtonFont = Color.White
        glTopColor1 = Color.DimGray
        glTopColor2 = Color.DimGray
        glTopColorFont = Color.White
        glTopColorButtonBack = Color.DimGray
        glTopColorButtonFont = Color.White
        glBottomColor1 = Color.DimGray
        glBottomColor2 = Color.DimGray
        glBottomColorFont = Color.White
        glBottomColorButtonBack = Color.Transparent
        glBottomColorButtonFont = Color.White
        glLeftColor1 = Color.White
        glLeftColor2 = Color.White
        glLeftColorFont = Color.Black
        glLeftColorButtonBack = Color.Transparent
        glLeftColorButtonFont = Color.Black
        glRightColor1 = Color.DimGray
        glRightColor2 = Color.DimGray
        glRightColorFont = Color.White
        glRightColorButtonBack = Color.Transparent
        glRightColorButtonFont = Color.White
        glChildColor1 = Color.White
        glChildColor2 = Color.White
        glChildColorFont = Color.Black
        glChildColorButtonBack = Color.White
        glChildColorButtonFont = Color.Black
        glChildColorTextBoxBack = Color.White
        glChildColorTextBoxFont = Color.Black
        glWarningColor = Color.Red
        glHighlightChildColor = Color.Yellow
        glHighlightBottomFontColor = Color.Black

    End Sub

    ''' <summary>
    ''' EncryptText and DecryptText share one fixed key and are inverses, so
    ''' DecryptText(EncryptText(s)) returns s. The Strong pair below uses a different key, so text
    ''' produced by one pair does not decrypt correctly with the other.
    ''' </summary>
    Public Function EncryptText(ByVal strText As String) As String
        Return Encrypt(strText, "STANDARD_KEY_PLACEHOLDER")
    End Function
    Public Function DecryptText(ByVal strText As String) As String
        Return Decrypt(strText, "STANDARD_KEY_PLACEHOLDER")
    End Function
    ''' <summary>
    ''' Reverses Encrypt by Base64-decoding the text and running it through a DES decryptor with the
    ''' same key derivation and IV. Text that is not valid Base64 throws, and text made with another
    ''' key normally throws a CryptographicException at FlushFinalBlock; nothing here catches
    ''' either. A Nothing input throws before decryption starts.
    ''' </summary>
    Private Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        ' This sized array is replaced by the decoded bytes below, so its size has no effect.
        Dim inputByteArray(strText.Length) As Byte

        ' Only the first eight characters of the key are used, and for ASCII characters their
        ' UTF-8 bytes form the 8-byte DES key. Keys sharing the same first eight characters
        ' therefore behave identically.
        byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
        Dim des As New DESCryptoServiceProvider
        inputByteArray = Convert.FromBase64String(strText)
        Dim ms As New MemoryStream
        ' DES runs in its default CBC mode with PKCS7 padding. FlushFinalBlock processes the last
        ' block and removes the padding before the bytes are read back from the memory stream.
        Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Return System.Text.Encoding.UTF8.GetString(ms.ToArray())

    End Function
    ''' <summary>
    ''' Produces Base64 of the DES ciphertext of the UTF-8 bytes. Padding always fills up to the
    ''' next whole 8-byte block: 5 bytes of input give 8 bytes (12 Base64 characters), and 8 bytes
    ''' give 16 (24 characters).
    ''' </summary>
    Private Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {}
        ' Uses the same fixed IV as Decrypt. Changing it in one function but not the other breaks
        ' round trips and makes every value already produced undecryptable.
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))

        Dim des As New DESCryptoServiceProvider
        Dim inputByteArray() As Byte

        ' An empty string still yields one full padding block, which is 12 Base64 characters.
        inputByteArray = Encoding.UTF8.GetBytes(strText)


        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()

        Return Convert.ToBase64String(ms.ToArray())
    End Function
    ''' <summary>
    ''' Same algorithm as EncryptText with a second fixed key; only StrongDecryptText reverses it.
    ''' </summary>
    Public Function StrongEncryptText(ByVal strText As String) As String
        Return Encrypt(strText, "STRONG_KEY_PLACEHOLDER")
    End Function
    Public Function StrongDecryptText(ByVal strText As String) As String
        Return Decrypt(strText, "STRONG_KEY_PLACEHOLDER")
    End Function

    ''' <summary>
    ''' Sets the form's icon, picks the form's back and fore colours from its Tag and the palette,
    ''' then colours each direct child control through ControlColour. A form tagged "ColorStatic"
    ''' gets only the icon.
    ''' </summary>
    Public Sub FormColour(ByVal frm As Form, ChildForm As Boolean)
        Try
            Dim backColor As String = ""

            ' The icon is taken from the running executable on every call, before the ColorStatic
            ' check.
            frm.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)

            ' backColor holds the form's Tag text, not a colour; it becomes the parentTag passed
            ' to the controls.
            If IsNothing(frm.Tag) Then
                backColor = ""
            Else
                If Nz(frm.Tag, "") = "ColorStatic" Then Exit Sub
                backColor = frm.Tag
            End If

            ' Only child forms take their own colours from a region Tag; a parent form always
            ' takes the parent palette, though its Tag still reaches its controls. For example, a
            ' parent form tagged "Top" keeps glParentColor1 while its untagged controls receive
            ' "Top" as parentTag.
            If ChildForm Then
                Select Case frm.Tag
                    Case "Top"
                        frm.BackColor = glTopColor1
                        frm.ForeColor = glTopColorFont


                    Case "Bottom"
                        frm.BackColor = glBottomColor1
                        frm.ForeColor = glBottomColorFont

                    Case "Left"
                        frm.BackColor = glLeftColor1
                        frm.ForeColor = glLeftColorFont

                    Case "Right"
                        frm.BackColor = glRightColor1
                        frm.ForeColor = glRightColorFont
                    Case Else
                        frm.BackColor = glChildColor1
                        frm.ForeColor = glChildColorFont
                End Select

            Else
                frm.BackColor = glParentColor1
                frm.ForeColor = glParentColorFont
            End If


            ' Only direct children are iterated here, in TabIndex order; ControlColour recurses
            ' into nested controls itself.
            For Each ctrl As Control In frm.Controls.OfType(Of Control).OrderBy(Function(b) b.TabIndex)
                ' An untagged form passes "ChildForm" or "MainForm", so its controls always
                ' receive a palette name.
                ControlColour(ctrl, ChildForm, IIf(backColor = "", IIf(ChildForm, "ChildForm", "MainForm"), backColor))
            Next
            frm.Refresh()
        Catch ex As Exception
            ' An exception from this routine's own steps ends it. ControlColour reports its own
            ' errors, so one failing control does not stop this loop.
            MessageBoxShow(Nothing, ex.Message, "cydeTo", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses a palette for the control, colours its children first and then colours the control
    ''' itself by type. The palette comes from the control's own Tag; an untagged or unrecognised
    ''' Tag uses the child palette on child forms, and otherwise the palette named by parentTag.
    ''' Each recursive call has its own handler, so an error on one control is reported and its
    ''' siblings are still coloured.
    ''' </summary>
    Public Sub ControlColour(ByVal myCtr As Control, childForm As Boolean, parentTag As String)
        Try
            Dim gCFont As System.Drawing.Color = glParentColorFont
            Dim gCBack As System.Drawing.Color = glParentColor1
            Dim gCButtonBack As System.Drawing.Color = glParentColorButtonBack
            Dim gCButtonFont As System.Drawing.Color = glParentColorButtonFont
            Dim gCTextBoxBack As System.Drawing.Color = Color.White
            Dim gCTextBoxFont As System.Drawing.Color = Color.Black
            Dim gCTextIsBox As Boolean = False
            Dim gCShade As System.Drawing.Color
            Dim btnTag As String = ""
            Dim ddItemTag As String = ""
            Dim controltag As String = ""
            Dim parentControlTag As String = ""


            With myCtr
                If IsNothing(.Tag) Then
                    controltag = ""
                Else
                    controltag = .Tag
                End If
                ' The recognised tags are Top, Bottom, Left, Right, ChildForm, MainForm and the
                ' two Shade tags. Anything else, including "ColorStatic" and "ColorMe", goes to
                ' Case Else.
                Select Case controltag
                    Case "Top"
                        gCFont = glTopColorFont
                        gCBack = glTopColor1
                        gCButtonBack = glTopColorButtonBack
                        gCButtonFont = glTopColorButtonFont
                    Case "Bottom"
                        gCFont = glBottomColorFont
                        gCBack = glBottomColor1
                        gCButtonBack = glBottomColorButtonBack
                        gCButtonFont = glBottomColorButtonFont
                    Case "Left"
                        gCFont = glLeftColorFont
                        gCBack = glLeftColor1
                        gCButtonBack = glLeftColorButtonBack
                        gCButtonFont = glLeftColorButtonFont
                    Case "Right"
                        gCFont = glRightColorFont
                        gCBack = glRightColor1
                        gCButtonBack = glRightColorButtonBack
                        gCButtonFont = glRightColorButtonFont
                    ' The Shade tags use a region back shifted by 10 per channel through
                    ' GetShadedColour for the back and the buttons. ChildShade also fills the text
                    ' box colours, but gCTextIsBox stays False, so those colours are never
                    ' applied.
                    Case "ChildShade"
                        gCShade = GetShadedColour(glChildColor1, 10)
                        gCFont = glChildColorFont
                        gCBack = gCShade
                        gCButtonBack = gCShade
                        gCButtonFont = glChildColorButtonFont
                        gCTextBoxBack = gCShade
                        gCTextBoxFont = glChildColorTextBoxFont
                    Case "TopShade"
                        gCShade = GetShadedColour(glTopColor1, 10)
                        gCFont = glChildColorFont
                        gCBack = gCShade
                        gCButtonBack = gCShade
                        gCButtonFont = glChildColorButtonFont
                    ' Only the two child palette paths set gCTextIsBox, so text boxes, combo boxes
                    ' and date pickers take text box colours only there.
                    Case "ChildForm"
                        gCFont = glChildColorFont
                        gCBack = glChildColor1
                        gCButtonBack = glChildColorButtonBack
                        gCButtonFont = glChildColorButtonFont
                        gCTextBoxBack = glChildColorTextBoxBack
                        gCTextBoxFont = glChildColorTextBoxFont
                        gCTextIsBox = True
                    Case "MainForm"
                        gCFont = glParentColorFont
                        gCBack = glParentColor1
                        gCButtonBack = glParentColorButtonBack
                        gCButtonFont = glParentColorButtonFont
                    Case Else
                        ' On a child form parentTag is ignored here, so an untagged button inside
                        ' a panel tagged "Top" gets the child palette, not the Top one. The
                        ' parentTag lookup below applies only on parent forms.
                        If childForm Then
                            gCFont = glChildColorFont
                            gCBack = glChildColor1
                            gCButtonBack = glChildColorButtonBack
                            gCButtonFont = glChildColorButtonFont
                            gCTextBoxBack = glChildColorTextBoxBack
                            gCTextBoxFont = glChildColorTextBoxFont
                            gCTextIsBox = True
                        Else
                            ' Uses the same palette table as above, keyed by the inherited tag; an
                            ' empty or unknown parentTag gives the parent palette.
                            Select Case parentTag
                                Case "Top"
                                    gCFont = glTopColorFont
                                    gCBack = glTopColor1
                                    gCButtonBack = glTopColorButtonBack
                                    gCButtonFont = glTopColorButtonFont
                                Case "Bottom"
                                    gCFont = glBottomColorFont
                                    gCBack = glBottomColor1
                                    gCButtonBack = glBottomColorButtonBack
                                    gCButtonFont = glBottomColorButtonFont
                                Case "Left"
                                    gCFont = glLeftColorFont
                                    gCBack = glLeftColor1
                                    gCButtonBack = glLeftColorButtonBack
                                    gCButtonFont = glLeftColorButtonFont
                                Case "Right"
                                    gCFont = glRightColorFont
                                    gCBack = glRightColor1
                                    gCButtonBack = glRightColorButtonBack
                                    gCButtonFont = glRightColorButtonFont
                                Case "ChildForm"
                                    gCFont = glChildColorFont
                                    gCBack = glChildColor1
                                    gCButtonBack = glChildColorButtonBack
                                    gCButtonFont = glChildColorButtonFont
                                    gCTextBoxBack = glChildColorTextBoxBack
                                    gCTextBoxFont = glChildColorTextBoxFont
                                    gCTextIsBox = True
                                Case "MainForm"
                                    gCFont = glParentColorFont
                                    gCBack = glParentColor1
                                    gCButtonBack = glParentColorButtonBack
                                    gCButtonFont = glParentColorButtonFont
                                Case "ChildShade"
                                    gCShade = GetShadedColour(glChildColor1, 10)
                                    gCFont = glChildColorFont
                                    gCBack = gCShade
                                    gCButtonBack = gCShade
                                    gCButtonFont = glChildColorButtonFont
                                    gCTextBoxBack = gCShade
                                    gCTextBoxFont = glChildColorTextBoxFont
                                Case "TopShade"
                                    gCShade = GetShadedColour(glTopColor1, 10)
                                    gCFont = glChildColorFont
                                    gCBack = gCShade
                                    gCButtonBack = gCShade
                                    gCButtonFont = glChildColorButtonFont
                                Case Else
                                    gCFont = glParentColorFont
                                    gCBack = glParentColor1
                                    gCButtonBack = glParentColorButtonBack
                                    gCButtonFont = glParentColorButtonFont
                            End Select
                        End If


                End Select
                ' gCShade is still Color.Empty unless a Shade tag set it, in which case the shade
                ' is derived from the chosen back. White, for example, gives (245,245,245) for
                ' grid headers.
                If gCShade.IsEmpty Then
                    gCShade = GetShadedColour(gCBack, 10)
                End If
                ' The selection colour lies 50 per channel away from the back; White gives
                ' (205,205,205).
                Dim gCSelectionColor As Color = GetSelectionColour(gCBack)
                If .HasChildren Then
                    For Each ctr As Control In .Controls
                        If IsNothing(ctr.Tag) Then
                            parentControlTag = ""
                        Else
                            parentControlTag = ctr.Tag
                        End If
                        ' A child tagged "ColorStatic" is skipped together with its whole subtree,
                        ' and a container tagged "ColorStatic" colours none of its children.
                        If Not (parentControlTag = "ColorStatic" Or controltag = "ColorStatic") Then
                            ' An untagged child inherits this control's tag, or this control's own
                            ' parentTag when it is untagged too, so a region tag set on an outer
                            ' panel reaches nested controls.
                            If parentControlTag = "" Then
                                ControlColour(ctr, childForm, If(controltag = "", parentTag, controltag))
                            Else
                                ControlColour(ctr, childForm, parentControlTag)
                            End If
                        End If
                    Next
                    ' A ColorStatic container stops here and keeps its own colours.
                    If controltag = "ColorStatic" Then Exit Sub
                    ' A container with an empty Name takes button colours, using the region back
                    ' when the button back is Transparent; a transparent control keeps its
                    ' transparent back. ToArgb compares only colour values, so a transparent
                    ' colour built from ARGB numbers also counts as Transparent.
                    If .Name = "" Then
                        If .BackColor <> Color.Transparent Then

                            If gCButtonBack.ToArgb() = Color.Transparent.ToArgb() Then
                                .BackColor = gCBack
                            Else

                                .BackColor = gCButtonBack
                            End If
                        End If
                        .ForeColor = gCButtonFont


                    Else
                        ' A transparent button only gets the font colour. Otherwise, a Transparent
                        ' button back in the palette makes the button transparent with the region
                        ' font, and any other button back is applied with the button font.
                        If TypeOf myCtr Is Button Then
                            If controltag = "ColorStatic" Then
                                'leave colour as is
                            Else
                                If .BackColor = Color.Transparent Then
                                    .ForeColor = gCFont
                                Else
                                    If gCButtonBack.ToArgb() = Color.Transparent.ToArgb() Then
                                        .BackColor = Color.Transparent
                                        .ForeColor = gCFont
                                    Else
                                        .BackColor = gCButtonBack
                                        .ForeColor = gCButtonFont
                                    End If
                                End If
                            End If
                        ElseIf gCTextIsBox And (TypeOf myCtr Is TextBox Or TypeOf myCtr Is ComboBox Or TypeOf myCtr Is DateTimePicker) Then
                            If controltag = "ColorStatic" Then
                                'leave colour as is
                            Else
                                .BackColor = gCTextBoxBack
                                .ForeColor = gCTextBoxFont
                            End If
                        ElseIf TypeOf myCtr Is DataGridView Then
                            CType(myCtr, DataGridView).EnableHeadersVisualStyles = False
                            CType(myCtr, DataGridView).BackgroundColor = gCBack
                            CType(myCtr, DataGridView).DefaultCellStyle.BackColor = gCBack
                            CType(myCtr, DataGridView).DefaultCellStyle.ForeColor = gCFont
                            CType(myCtr, DataGridView).DefaultCellStyle.SelectionBackColor = gCSelectionColor
                            CType(myCtr, DataGridView).DefaultCellStyle.SelectionForeColor = gCFont
                            CType(myCtr, DataGridView).RowsDefaultCellStyle.SelectionBackColor = gCSelectionColor
                            CType(myCtr, DataGridView).RowsDefaultCellStyle.SelectionForeColor = gCFont
                            CType(myCtr, DataGridView).ColumnHeadersDefaultCellStyle.BackColor = gCShade
                            CType(myCtr, DataGridView).RowHeadersDefaultCellStyle.BackColor = gCShade
                            CType(myCtr, DataGridView).ColumnHeadersDefaultCellStyle.ForeColor = gCFont
                            CType(myCtr, DataGridView).RowHeadersDefaultCellStyle.ForeColor = gCFont
                            CType(myCtr, DataGridView).BorderStyle = BorderStyle.Fixed3D
                        ElseIf TypeOf myCtr Is Label And controltag = "" Then
                            .BackColor = Color.Transparent
                            .ForeColor = gCFont
                        Else
                            ' MenuStrip derives from ToolStrip, so it must be tested before the
                            ' ToolStrip branch below. Its top-level items are made transparent,
                            ' and their drop-downs are left untouched.
                            If TypeOf myCtr Is MenuStrip Then
                                .BackColor = Color.Transparent
                                .ForeColor = gCFont
                                For Each mnuItems In CType(myCtr, MenuStrip).Items
                                    mnuItems.backColor = Color.Transparent
                                    mnuItems.ForeColor = gCFont
                                Next
                            ElseIf TypeOf myCtr Is CheckBox Then
                                If .BackColor <> Color.Transparent Then
                                    .BackColor = gCBack
                                End If
                                .ForeColor = gCFont
                            ElseIf TypeOf myCtr Is RadioButton Then
                                If .BackColor <> Color.Transparent Then
                                    .BackColor = gCBack
                                End If
                                .ForeColor = gCFont
                            ElseIf TypeOf myCtr Is ListBox Then
                                If .BackColor <> Color.Transparent Then
                                    .BackColor = gCBack
                                End If
                                .ForeColor = gCFont
                            ElseIf TypeOf myCtr Is ToolStrip Then
                                If .BackColor <> Color.Transparent Then
                                    .BackColor = gCBack
                                End If
                                .ForeColor = gCFont
                                For Each tsItems In CType(myCtr, ToolStrip).Items
                                    If Not IsNothing(tsItems) Then
                                        If IsNothing(tsItems.Tag) Then
                                            btnTag = ""
                                        Else
                                            btnTag = tsItems.Tag
                                        End If
                                        If TypeOf tsItems Is ToolStripButton Then
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripSplitButton Then
                                            ' Drop-down entries take the button back, or the
                                            ' region back when the button back is Transparent. An
                                            ' entry tagged "ColorStatic" is skipped; separators
                                            ' never are.
                                            For Each ddItems In CType(tsItems, ToolStripSplitButton).DropDownItems
                                                If TypeOf ddItems Is ToolStripDropDownItem Then
                                                    If IsNothing(ddItems.Tag) Then
                                                        ddItemTag = ""
                                                    Else
                                                        ddItemTag = ddItems.Tag
                                                    End If
                                                    If ddItemTag <> "ColorStatic" Then
                                                        If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCButtonBack
                                                        Else
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCBack
                                                        End If
                                                        CType(ddItems, ToolStripDropDownItem).ForeColor = gCButtonFont
                                                    End If
                                                ElseIf TypeOf ddItems Is ToolStripSeparator Then
                                                    If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCButtonBack
                                                    Else
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCBack
                                                    End If
                                                    CType(ddItems, ToolStripSeparator).ForeColor = gCButtonFont
                                                End If
                                            Next
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripSplitButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripSplitButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripDropDownButton Then
                                            For Each ddItems In CType(tsItems, ToolStripDropDownButton).DropDownItems
                                                If TypeOf ddItems Is ToolStripDropDownItem Then
                                                    If IsNothing(ddItems.Tag) Then
                                                        ddItemTag = ""
                                                    Else
                                                        ddItemTag = ddItems.Tag
                                                    End If
                                                    If ddItemTag <> "ColorStatic" Then
                                                        If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCButtonBack
                                                        Else
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCBack
                                                        End If
                                                        CType(ddItems, ToolStripDropDownItem).ForeColor = gCButtonFont
                                                    End If
                                                ElseIf TypeOf ddItems Is ToolStripSeparator Then
                                                    If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCButtonBack
                                                    Else
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCBack
                                                    End If
                                                    CType(ddItems, ToolStripSeparator).ForeColor = gCButtonFont
                                                End If
                                            Next
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripDropDownButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripDropDownButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripTextBox Then
                                            If btnTag <> "ColorStatic" Then
                                                ' A transparent back is kept and any other back
                                                ' becomes the region back; the text takes the region
                                                ' font rather than the button font.
                                                If CType(tsItems, ToolStripTextBox).backColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripTextBox).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripTextBox).ForeColor = gCFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripLabel Then
                                            If btnTag <> "ColorStatic" Then
                                                If CType(tsItems, ToolStripLabel).backColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripLabel).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripLabel).ForeColor = gCFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripSeparator Then
                                            ' Separators on the strip itself always become
                                            ' transparent with the region font.
                                            CType(tsItems, ToolStripSeparator).BackColor = Color.Transparent
                                            CType(tsItems, ToolStripSeparator).ForeColor = gCFont
                                        ElseIf TypeOf tsItems Is ToolStripMenuItem Then
                                            If btnTag <> "ColorStatic" Then
                                                If CType(tsItems, ToolStripMenuItem).backColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripMenuItem).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripMenuItem).ForeColor = gCFont
                                            End If
                                        End If

                                    End If

                                Next

                            ElseIf TypeOf myCtr Is TabControl Then
                                ' Each page's controls are coloured with their own tag, else the
                                ' page's tag, else the inherited parentTag. The page then takes
                                ' the region back with the button font.
                                Dim ctrlTag As String
                                For Each pg As TabPage In CType(myCtr, TabControl).TabPages
                                    ctrlTag = Nz(pg.Tag, "")
                                    For Each ctr As Control In pg.Controls
                                        ctrlTag = Nz(ctr.Tag, Nz(pg.Tag, ""))

                                        ' An empty ctrlTag means neither the control nor its page
                                        ' has a tag, so parentTag is passed on.
                                        If ctrlTag = "" Then
                                            ControlColour(ctr, childForm, If(ctrlTag = "", parentTag, ctrlTag))
                                        Else
                                            ControlColour(ctr, childForm, ctrlTag)
                                        End If

                                    Next
                                    ' This test uses the page's own tag, so a page tagged
                                    ' "ColorStatic" is not set here.
                                    If Nz(pg.Tag, "") <> "ColorStatic" Then
                                        pg.BackColor = gCBack
                                        pg.ForeColor = gCButtonFont
                                    End If

                                    ' ctrlTag here is the value left by the page's last control,
                                    ' or the page tag when the page has no controls.
                                    If ctrlTag <> "ColorStatic" Then
                                        pg.BackColor = gCBack
                                        pg.ForeColor = gCButtonFont
                                    End If

                                Next

                            Else
                                ' Any other container keeps a transparent back, otherwise takes
                                ' the region back, and always gets the region font.
                                If controltag = "ColorStatic" Then
                                    'leave colour as is
                                Else

                                    If .BackColor <> Color.Transparent Then
                                        .BackColor = gCBack
                                    End If
                                    .ForeColor = gCFont
                                End If
                            End If

                        End If

                    End If
                Else
                    ' Controls without children follow the same rules as containers, except that
                    ' an untagged TextBox outside the child palette keeps its colours and untagged
                    ' labels become transparent.
                    If controltag = "ColorStatic" Then
                        'leave colour as is
                    Else
                        ' Nameless leaf controls take button colours in the same way as nameless
                        ' containers.
                        If .Name = "" Then
                            If .BackColor <> Color.Transparent Then
                                If gCButtonBack.ToArgb() = Color.Transparent.ToArgb() Then
                                    .BackColor = gCBack
                                Else
                                    .BackColor = gCButtonBack
                                End If
                            End If
                            .ForeColor = gCButtonFont
                        Else
                            If TypeOf myCtr Is Button Then
                                If .BackColor = Color.Transparent Then
                                    .ForeColor = gCFont
                                Else
                                    If gCButtonBack.ToArgb() = Color.Transparent.ToArgb() Then
                                        .BackColor = Color.Transparent
                                        .ForeColor = gCFont
                                    Else
                                        .BackColor = gCButtonBack
                                        .ForeColor = gCButtonFont
                                    End If
                                End If
                            ElseIf gCTextIsBox And (TypeOf myCtr Is TextBox Or TypeOf myCtr Is ComboBox Or TypeOf myCtr Is DateTimePicker) Then
                                If controltag = "ColorStatic" Then
                                    'leave colour as is
                                Else
                                    .BackColor = gCTextBoxBack
                                    .ForeColor = gCTextBoxFont
                                End If
                            ElseIf TypeOf myCtr Is ToolStrip Then
                                If .BackColor <> Color.Transparent Then
                                    .BackColor = gCBack
                                End If
                                .ForeColor = gCFont
                                For Each tsItems In CType(myCtr, ToolStrip).Items
                                    If Not IsNothing(tsItems) Then
                                        If IsNothing(tsItems.Tag) Then
                                            btnTag = ""
                                        Else
                                            btnTag = tsItems.Tag
                                        End If
                                        If TypeOf tsItems Is ToolStripButton Then
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripSplitButton Then
                                            For Each ddItems In CType(tsItems, ToolStripSplitButton).DropDownItems
                                                If TypeOf ddItems Is ToolStripDropDownItem Then
                                                    If IsNothing(ddItems.Tag) Then
                                                        ddItemTag = ""
                                                    Else
                                                        ddItemTag = ddItems.Tag
                                                    End If
                                                    If ddItemTag <> "ColorStatic" Then
                                                        If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCButtonBack
                                                        Else
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCBack
                                                        End If
                                                        CType(ddItems, ToolStripDropDownItem).ForeColor = gCButtonFont
                                                    End If
                                                ElseIf TypeOf ddItems Is ToolStripSeparator Then
                                                    If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCButtonBack
                                                    Else
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCBack
                                                    End If
                                                    CType(ddItems, ToolStripSeparator).ForeColor = gCButtonFont
                                                End If
                                            Next
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripSplitButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripSplitButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripDropDownButton Then
                                            For Each ddItems In CType(tsItems, ToolStripDropDownButton).DropDownItems
                                                If TypeOf ddItems Is ToolStripDropDownItem Then
                                                    If IsNothing(ddItems.Tag) Then
                                                        ddItemTag = ""
                                                    Else
                                                        ddItemTag = ddItems.Tag
                                                    End If
                                                    If ddItemTag <> "ColorStatic" Then
                                                        If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCButtonBack
                                                        Else
                                                            CType(ddItems, ToolStripDropDownItem).BackColor = gCBack
                                                        End If
                                                        CType(ddItems, ToolStripDropDownItem).ForeColor = gCButtonFont
                                                    End If
                                                ElseIf TypeOf ddItems Is ToolStripSeparator Then
                                                    If gCButtonBack.ToArgb() <> Color.Transparent.ToArgb() Then
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCButtonBack
                                                    Else
                                                        CType(ddItems, ToolStripSeparator).BackColor = gCBack
                                                    End If
                                                    CType(ddItems, ToolStripSeparator).ForeColor = gCButtonFont
                                                End If
                                            Next
                                            If btnTag <> "ColorStatic" Then
                                                CType(tsItems, ToolStripDropDownButton).BackColor = gCButtonBack
                                                CType(tsItems, ToolStripDropDownButton).ForeColor = gCButtonFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripTextBox Then
                                            If btnTag <> "ColorStatic" Then
                                                If CType(tsItems, ToolStripTextBox).backColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripTextBox).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripTextBox).ForeColor = gCFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripLabel Then
                                            If btnTag <> "ColorStatic" Then
                                                If CType(tsItems, ToolStripLabel).BackColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripLabel).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripLabel).ForeColor = gCFont
                                            End If
                                        ElseIf TypeOf tsItems Is ToolStripSeparator Then
                                            CType(tsItems, ToolStripSeparator).BackColor = Color.Transparent
                                            CType(tsItems, ToolStripSeparator).ForeColor = gCFont
                                        ElseIf TypeOf tsItems Is ToolStripMenuItem Then
                                            If btnTag <> "ColorStatic" Then
                                                If CType(tsItems, ToolStripMenuItem).BackColor <> Color.Transparent Then
                                                    CType(tsItems, ToolStripMenuItem).BackColor = gCBack
                                                End If
                                                CType(tsItems, ToolStripMenuItem).ForeColor = gCFont
                                            End If
                                        End If

                                    End If

                                Next

                            ElseIf TypeOf myCtr Is DataGridView Then
                                CType(myCtr, DataGridView).EnableHeadersVisualStyles = False
                                CType(myCtr, DataGridView).BackgroundColor = gCBack
                                CType(myCtr, DataGridView).DefaultCellStyle.BackColor = gCBack
                                CType(myCtr, DataGridView).DefaultCellStyle.ForeColor = gCFont
                                CType(myCtr, DataGridView).DefaultCellStyle.SelectionBackColor = gCSelectionColor
                                CType(myCtr, DataGridView).DefaultCellStyle.SelectionForeColor = gCFont
                                CType(myCtr, DataGridView).RowsDefaultCellStyle.SelectionBackColor = gCSelectionColor
                                CType(myCtr, DataGridView).RowsDefaultCellStyle.SelectionForeColor = gCFont
                                CType(myCtr, DataGridView).ColumnHeadersDefaultCellStyle.BackColor = gCShade
                                CType(myCtr, DataGridView).RowHeadersDefaultCellStyle.BackColor = gCShade
                                CType(myCtr, DataGridView).ColumnHeadersDefaultCellStyle.ForeColor = gCFont
                                CType(myCtr, DataGridView).RowHeadersDefaultCellStyle.ForeColor = gCFont
                                CType(myCtr, DataGridView).BorderStyle = BorderStyle.Fixed3D
                            ElseIf TypeOf myCtr Is MenuStrip Then
                                .BackColor = Color.Transparent
                                .ForeColor = gCFont
                                For Each mnuItems In CType(myCtr, MenuStrip).Items
                                    mnuItems.backColor = Color.Transparent
                                    mnuItems.ForeColor = gCFont
                                Next
                            ElseIf TypeOf myCtr Is TextBox And controltag = "" Then
                                'leave colour as is
                            Else
                                If TypeOf myCtr Is ListBox Then
                                    If .BackColor <> Color.Transparent Then
                                        .BackColor = gCBack
                                    End If
                                    .ForeColor = gCFont
                                ElseIf TypeOf myCtr Is CheckBox Then
                                    If .BackColor <> Color.Transparent Then
                                        .BackColor = gCBack
                                    End If
                                    .ForeColor = gCFont
                                ElseIf TypeOf myCtr Is RadioButton Then
                                    If .BackColor <> Color.Transparent Then
                                        .BackColor = gCBack
                                    End If
                                    .ForeColor = gCFont
                                ElseIf TypeOf myCtr Is Label And controltag = "" Then
                                    .BackColor = Color.Transparent
                                    .ForeColor = gCFont
                                Else
                                    ' "ColorStatic" has already been handled earlier, so any
                                    ' remaining tag, e.g. "ColorMe", gets the region back unless
                                    ' the control is transparent, and always gets the region font.
                                    If controltag <> "ColorStatic" Or controltag = "ColorMe" Then
                                        If .BackColor <> Color.Transparent Then
                                            .BackColor = gCBack
                                        End If
                                        .ForeColor = gCFont
                                    End If
                                End If

                            End If

                        End If

                    End If

                End If
            End With
            gCFont = Nothing
            gCBack = Nothing
            gCButtonBack = Nothing
            gCButtonFont = Nothing
        Catch ex As Exception
            ' The error is reported with the information icon, and the caller carries on with the
            ' next control.
            MessageBoxShow(Nothing, ex.Message, "cydeTo", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Nudges each channel by changeBy. Dark colours (brightness below 0.5) are lightened, but a
    ''' channel that would pass 155 is darkened instead; light colours are darkened, but a channel
    ''' that would go below 0 is lightened instead. Alpha is dropped, so the result is opaque.
    ''' DimGray (105,105,105) gives (115,115,115); White and Color.Transparent both give opaque
    ''' (245,245,245); (150,0,0), with brightness about 0.29, gives (140,10,10).
    ''' </summary>
    Function GetShadedColour(backC As Color, Optional changeBy As Integer = 10) As Color
        Dim R As Integer = 0
        Dim G As Integer = 0
        Dim B As Integer = 0
        If (backC.GetBrightness() < 0.5) Then
            R = backC.R + changeBy
            If R > 155 Then
                R = backC.R - changeBy
            End If
            G = backC.G + changeBy
            If G > 155 Then
                G = backC.G - changeBy
            End If
            B = backC.B + changeBy
            If B > 155 Then
                B = backC.B - changeBy
            End If
        Else
            R = backC.R - changeBy
            If R < 0 Then
                R = backC.R + changeBy
            End If
            G = backC.G - changeBy
            If G < 0 Then
                G = backC.G + changeBy
            End If
            B = backC.B - changeBy
            If B < 0 Then
                B = backC.B + changeBy
            End If
        End If
        ' With the default step of 10 every channel is already in range: a dark channel above 145
        ' ends at 136 or more, and a light channel below 10 ends below 20.
        If R < 0 Then R = 0
        If G < 0 Then G = 0
        If B < 0 Then B = 0
        GetShadedColour = Color.FromArgb(R, G, B)
    End Function

    ''' <summary>
    ''' Same scheme with a fixed step of 50 and the full 0 to 255 limits. A dark channel above 205
    ''' moves down by 50 and a light channel below 50 moves up by 50, so the result always stays in
    ''' range. White gives (205,205,205), Black (50,50,50) and DimGray (155,155,155).
    ''' </summary>
    Function GetSelectionColour(backC As Color) As Color
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
        If (backC.GetBrightness() < 0.5) Then
            R = backC.R + 50

            If R > 255 Then
                R = backC.R - 50
            End If
            G = backC.G + 50
            If G > 255 Then
                G = backC.G - 50
            End If

            B = backC.B + 50
            If B > 255 Then
                B = backC.B - 50
            End If
        Else
            R = backC.R - 50
            If R < 0 Then
                R = backC.R + 50
            End If
            G = backC.G - 50
            If G < 0 Then
                G = backC.G + 50
            End If

            B = backC.B - 50
            If B < 0 Then
                B = backC.B + 50
            End If



        End If
        GetSelectionColour = Color.FromArgb(R, G, B)
    End Function
    ''' <summary>
    ''' Joins the first two parts of the WMI version string into one number and names the release
    ''' when that number is below 100. "6.1.7601" becomes "61.7601" and then "61", which gives
    ''' "Windows 7"; "10.0.19045" becomes "100", which returns an empty string. A version without a
    ''' dot gives Left a negative length, which throws, so the function returns "Windows x".
    ''' </summary>
    Function GetWindowsVersion() As String
        Try
            Dim WinVersion As String = WindowsVersion()
            ' Static keeps the last parsed number across calls, so when WindowsVersion later
            ' returns an empty string the previous result is reused. Before any successful parse
            ' the value is 0, which yields "Windows " followed by the empty version.
            Static lngFromFirstDecimal As Long = 0
            Dim decimalPosition As Long
            Dim WinopsysNo As String = ""
            If Not WinVersion = "" Then
                decimalPosition = InStr(WinVersion, ".")
                WinopsysNo = Left(WinVersion, decimalPosition - 1) & Mid(WinVersion, decimalPosition + 1)
                decimalPosition = InStr(WinopsysNo, ".")
                If Not decimalPosition = 0 Then
                    WinopsysNo = Left(WinopsysNo, decimalPosition - 1)
                End If
                lngFromFirstDecimal = Val(WinopsysNo)
            End If

            If lngFromFirstDecimal < 100 Then
                Dim winOps = ""
                Select Case lngFromFirstDecimal
                    Case 50
                        winOps = "Windows 2000"
                    Case 51
                        winOps = "Windows XP"
                    Case 60
                        winOps = "Windows Vista"
                    Case 61
                        winOps = "Windows 7"
                    Case 62
                        winOps = "Windows 8.0"
                    Case 63
                        winOps = "Windows 8.1"
                    ' Unlisted numbers below 100 show the raw version string after "Windows ".
                    Case Else
                        winOps = "Windows " & WinVersion
                End Select
                Return winOps
            Else
                Return ""
            End If
        Catch ex As Exception
            Return "Windows x"
        End Try


    End Function
    ''' <summary>
    ''' Runs a late-bound WMI query through the winmgmts moniker. The loop keeps the Version of the
    ''' last Win32_OperatingSystem instance, and any failure returns an empty string.
    ''' </summary>
    Function WindowsVersion() As String
        Try
            Dim objItems As Object
            Dim objItem As Object

            Dim strRes As String = ""

            objItems = GetObject("winmgmts:").InstancesOf("Win32_OperatingSystem")

            For Each objItem In objItems
                strRes = objItem.Version
            Next

            Return strRes

        Catch ex As Exception
            Return ""
        End Try
    End Function

    Function Windows32or64Bit() As String
        'Gets the operating system type
        Try
            ' Reports the bitness of the operating system, not of the running process.
            If Environment.Is64BitOperatingSystem Then
                Return "64bit"
            Else
                Return "32bit"
            End If

        Catch ex As Exception
            Return ""
        End Try


    End Function

    Sub SetSupportDefault()
        ' Decrypts a fixed Base64 value with the standard key and writes the result into the
        ' support connection string setting. This sub does not call Save itself, and a decryption
        ' failure propagates to the caller.
        My.Settings("CydeToSupportConnectionString") = DecryptText("qQnVAsU9Tnuon1yUA6JoS8px8BTAb2QQhwKQjM+JVl1LhfKm6mm9+eZqzq2rwtSTWm0A7bwE/wvEsxlFBNp5Jw==")
    End Sub

End Module
