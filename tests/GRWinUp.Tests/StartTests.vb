Public Class StartTests
    Inherits JobTest

    <Fact>
    Public Sub MainWindowShowsVersionAndPrerequisiteStatesFromIni()
        Console.WriteLine("dir " & ExeFolder & " ver " & My.Application.Info.Version.ToString & " entry " & Reflection.Assembly.GetEntryAssembly()?.Location)
        Assert.True(Main.Visible)
        Assert.Equal("v." & GetType(frmMain).Assembly.GetName().Version.ToString, Main.lblVersion.Text)
    End Sub
End Class
