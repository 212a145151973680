Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'What the tests share: stubs/ first on PATH, the stand-ins' log, and a form pumped until a condition holds
Public Class JobTest
    Implements IDisposable

    Protected Shared ReadOnly Root As String = FindRoot()
    Protected Shared ReadOnly StubLog As String = Path.Combine(Path.GetTempPath(), "gr-winup-tests-stubs.log")
    Protected Shared ReadOnly ExeFolder As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Protected ReadOnly Main As frmMain

    Private Shared Function FindRoot() As String
        Dim sFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sFolder, "stubs"))
            sFolder = Path.GetDirectoryName(sFolder.TrimEnd("/"c))
        Loop
        Return sFolder
    End Function

    Public Sub New()
        Environment.SetEnvironmentVariable("STUB_LOG", StubLog)
        Dim sStubs As String = Path.Combine(Root, "stubs")
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(sStubs) Then
            Environment.SetEnvironmentVariable("PATH", sStubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        File.Delete(StubLog)
        File.Delete(Path.Combine(ExeFolder, "GR WinUp.ini"))
        File.Delete(Path.Combine(ExeFolder, "ErrorLog.txt"))
        Main = New frmMain()
        Main.Show()
        Pump(Function() False, 0.2)
    End Sub

    Public Shared Function Pump(bDone As Func(Of Boolean), dSeconds As Double) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until bDone()
            If sw.Elapsed.TotalSeconds > dSeconds Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public Shared Function StubCalls() As String()
        Return If(File.Exists(StubLog), File.ReadAllLines(StubLog), {})
    End Function

    Public Shared Function ErrorLog() As String
        Dim sFile As String = Path.Combine(ExeFolder, "ErrorLog.txt")
        Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Main.Dispose()
    End Sub
End Class
