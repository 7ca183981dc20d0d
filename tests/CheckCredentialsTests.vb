''' <summary>
''' Checks CheckCredentials on Database.Load data: one password gives 2 for branches 0 and 2,
''' another gives 1 for branch 1 and 0 for branch 2, an unknown one gives 0, and no message is
''' shown.
''' </summary>
Public Class CheckCredentialsTests
    <Fact>
    Public Sub GivesTwoForASuperUserOneForAUserOfTheBranchAndZeroOtherwise()
        Database.Load()
        Dim results As Short() = Nothing
        Dim messages = Ui.Run(Sub() results = {CheckCredentials("letmein", 0), CheckCredentials("letmein", 2), CheckCredentials("secret", 1),
                                               CheckCredentials("secret", 2), CheckCredentials("wrong", 0)})
        Assert.Equal(New Short() {2, 2, 1, 0, 0}, results)
        Assert.Empty(messages)
    End Sub
End Class
