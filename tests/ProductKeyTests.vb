''' <summary>
''' Checks the product key dialog and the program's message box through Ui.Run with an answer
''' callback, which receives each modal window as it appears and works it from inside that window's
''' own message loop through BeginInvoke.
''' </summary>
Public Class ProductKeyTests
    <Fact>
    Public Sub ShortKeyAsksForTheKeyLongerKeyIsRefusedAndQuitCancels()
        Database.Load()
        Dim result As DialogResult
        ' ShowDialog blocks the UI thread until the dialog closes, so the key entries are queued
        ' with BeginInvoke; any other modal window, such as a message box, is closed at once.
        Dim messages = Ui.Run(Sub() result = New ProductKey(False).ShowDialog(),
                              Sub(dialog)
                                  Dim key = TryCast(dialog, ProductKey)
                                  If key Is Nothing Then
                                      dialog.Close()
                                      Return
                                  End If
                                  key.BeginInvoke(Sub()
                                                      key.txtProductKey.Text = "ABCDE"
                                                      key.btnCheckKey.PerformClick()
                                                      key.txtProductKey.Text = "ABCDE-FGHIJ-KLMNO"
                                                      key.btnCheckKey.PerformClick()
                                                      key.btnQuit.PerformClick()
                                                  End Sub)
                              End Sub)
        Assert.Equal(DialogResult.Cancel, result)
        ' The dialog itself is seen first, then one message per failed key check; Quit then gives
        ' Cancel.
        Assert.Equal(3, messages.Count)
        Assert.Contains("Please enter your product key.", messages(1))
        Assert.Contains("Your product key is invalid.", messages(2))
    End Sub

    <Fact>
    Public Sub MessageBoxKeepsTheWordAfterALineFeed()
        Database.Load()
        Dim shown As String = Nothing
        Ui.Run(Sub() MessageBoxShow(Nothing, "Key refused." & vbLf & "A b"),
               Sub(dialog) dialog.BeginInvoke(Sub()
                                                  shown = CType(dialog, MyMessageBox).lblMessage.Text
                                                  dialog.Close()
                                              End Sub))
        ' The expected text shows that a space goes before each line feed and that the text ends
        ' with a space and a line feed.
        Assert.Equal("Key refused. " & vbLf & "A b " & vbLf, shown)
    End Sub
End Class
