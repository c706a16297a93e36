Imports System.IO
Imports System.Threading

Public Class StartTests
    <Fact>
    Public Sub FirstStartShowsInfoAndLicenceThenTheShippedDatabase()
        Dim m = User.Main()
        ' A fresh start must open the info window first and the licence second; any later dialogs
        ' are not checked.
        Assert.Equal({"frmInfo", "frmLicense"}, User.StartDialogs.Take(2).ToArray())
        Assert.Equal("Yes", GetSetting("nordevel", "License", "accepted"))
        Dim root = User.Ui(Function() m.tvMed.Nodes(0).Text)
        Assert.Contains(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RepLite.sqlite"), root)
    End Sub

    <Fact>
    Public Sub DecliningTheLicenceClosesTheWindow()
        User.Main()
        Dim w As frmMain = Nothing
        User.Start(Sub()
                       ' Storing "No" makes the new window show the info and licence dialogs
                       ' again.
                       SaveSetting("nordevel", "License", "accepted", "No")
                       w = New frmMain()
                       w.Show()
                   End Sub)
        User.Click(User.WaitFor("frmInfo"), "OK")
        User.Click(User.WaitFor("frmLicense"), "Ablehnen / Decline")
        ' Polls up to 50 times at 100 ms, about five seconds, for the declined window to be
        ' disposed.
        For i = 1 To 50
            If User.Ui(Function() w.IsDisposed) Then Exit For
            Thread.Sleep(100)
        Next
        Assert.True(User.Ui(Function() w.IsDisposed))
        Assert.Equal("No", GetSetting("nordevel", "License", "accepted"))
        ' Restores the accepted licence so that later tests do not meet the licence dialog.
        SaveSetting("nordevel", "License", "accepted", "Yes")
    End Sub
End Class
