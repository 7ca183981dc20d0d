''' <summary>
''' Modal message dialog that takes the index of its default button at construction and picks the
''' accept button on Load. On Shown, it rewraps the message text to about 150 characters per line,
''' sizes the form to the label within the screen and centres it. A click on any of the four buttons
''' closes it with that button's Tag as the result.
''' </summary>
Public Class MyMessageBox

    Dim defaultButton As Integer = 1
    Dim userNameFull As String

    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn4.Click, btn3.Click, btn2.Click, btn1.Click
        ' A fourth button whose caption contains "Contact" closes the form without setting a
        ' result, so a modal caller gets Cancel rather than the Tag.
        If sender Is btn4 And InStr(sender.text, "Contact") > 0 Then Me.Close() : Exit Sub
        ' Tag is converted late-bound to a DialogResult, so each button's Tag must hold a valid
        ' result value.
        Me.DialogResult = sender.tag
        Me.Close()
    End Sub

    Public Sub New(ByVal myDefaultButton As Integer, ByVal userNameFull As String)

        InitializeComponent()

        defaultButton = myDefaultButton
        Me.userNameFull = userNameFull

    End Sub

    Private Sub MyMessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FormColour(Me, False)

        Me.TopMost = True

        ' A requested default of 1 to 3 is only honoured if that button is visible; any other case
        ' falls back to btn1.
        If defaultButton = 1 And btn1.Visible = True Then
            btn1.Select()
            Me.AcceptButton = btn1
        ElseIf defaultButton = 2 And btn2.Visible = True Then
            btn2.Select()
            Me.AcceptButton = btn2
        ElseIf defaultButton = 3 And btn3.Visible = True Then
            btn3.Select()
            Me.AcceptButton = btn3
        Else
            btn1.Select()
            Me.AcceptButton = btn1
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub MyMessageBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try

            Dim maxLineLength As Integer = 150 ' 150 is approx 1000 wide.

            ' Words are split on spaces only, so a line break inside a word is handled by the
            ' branch below.
            Dim lines() = lblMessage.Text.Split(" ")
            Dim stringLines As IList(Of String) = New List(Of String)
            stringLines.Add(String.Empty)
            Dim lineCounter As Integer = 0
            For Each item In lines
                If item.Contains(vbLf) Then
                    '1 << get the first item
                    Try

                        ' Only the first line feed in a word is handled. For example, "Hello" +
                        ' vbLf + "World" puts "Hello " on the current line, starts a new line and
                        ' then adds "World " to it.
                        If Mid(item, 1, 1) = vbLf Then
                            If item.Length > 1 Then item = Mid(item, 2) : Else item = ""
                        Else
                            stringLines(lineCounter) &= Mid(item, 1, InStr(item, vbLf) - 1) & " "
                            If item.Length > InStr(item, vbLf) Then item = Mid(item, InStr(item, vbLf) + 1) : Else item = ""
                        End If

                        lineCounter += 1
                        stringLines.Add(String.Empty)
                    Catch ex As Exception

                    End Try


                End If

                ' The length check includes the trailing spaces already added, so a line can
                ' slightly exceed 150 characters.
                If (stringLines(lineCounter) & item).length > maxLineLength Or item = vbLf Then
                    lineCounter += 1
                    stringLines.Add(String.Empty)
                End If
                stringLines(lineCounter) &= item & " "
            Next

            lblMessage.Text = ""
            For Each strLine As String In stringLines
                lblMessage.Text = lblMessage.Text & strLine & vbLf
            Next

            ' The margins of 70 and 150 make room around the label for the borders and the button
            ' row.
            Dim width As Integer = lblMessage.Width + 70
            Dim height As Integer = lblMessage.Height + 150

            If lblMessage.Width + 70 > Screen.FromControl(Me).Bounds.Width - 100 Then width = Screen.FromControl(Me).Bounds.Width - 100
            ' For a very tall message, the label stops autosizing and is fixed at 100 pixels less
            ' than the capped form height.
            If lblMessage.Height + 100 > Screen.FromControl(Me).Bounds.Height - 100 Then height = Screen.FromControl(Me).Bounds.Height - 100 : lblMessage.AutoSize = False : lblMessage.Height = height - 100
            If lblMessage.Height < 50 Then lblMessage.AutoSize = False : lblMessage.Height = 50

            Me.Size = New Size(width, height)

            ' Topmost is needed only until the dialog first appears.
            Me.TopMost = False

            Me.CenterToScreen()

        Catch

        End Try

    End Sub

End Class
