Public Class StartTests
    <Fact>
    Public Sub StartOpensTheShippedDatabase()
        Dim m = User.Main()
        Assert.Equal("Root", User.Ui(Function() m.tvMed.Nodes(0).Name))
        Console.WriteLine(User.Ui(Function() My.Application.Info.DirectoryPath & " | " & Microsoft.VisualBasic.Command()))
    End Sub
End Class
