Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'What the tests share: stubs/ first on PATH, the stand-ins' log, the program's files, and frmMain pumped as its timers run
Public Class JobTest
    Implements IDisposable

    ''' <summary>
    ''' Found once, by climbing from the test binaries' folder to the first folder that holds
    ''' stubs/.
    ''' </summary>
    Protected Shared ReadOnly Root As String = FindRoot()
    Protected Shared ReadOnly StubLog As String = Path.Combine(Path.GetTempPath(), "gr-winup-tests-stubs.log")
    ''' <summary>
    ''' The folder of frmMain's assembly, where the program keeps its ini and ErrorLog.txt.
    ''' </summary>
    Protected Shared ReadOnly ExeFolder As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Protected Main As frmMain

    Private Shared Function FindRoot() As String
        Dim sFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sFolder, "stubs"))
            ' TrimEnd keeps a trailing slash from making GetDirectoryName return the same folder.
            sFolder = Path.GetDirectoryName(sFolder.TrimEnd("/"c))
        Loop
        Return sFolder
    End Function

    ''' <summary>
    ''' Runs before each test, so each test starts with no stub log, no ini and no error log.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("STUB_LOG", StubLog)
        Dim sStubs As String = Path.Combine(Root, "stubs")
        ' Prepends only once per process, so PATH does not grow with each test; ':' is the Unix
        ' separator.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(sStubs) Then
            Environment.SetEnvironmentVariable("PATH", sStubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        File.Delete(StubLog)
        File.Delete(Path.Combine(ExeFolder, "GR WinUp.ini"))
        File.Delete(Path.Combine(ExeFolder, "ErrorLog.txt"))
    End Sub

    'frmMain as the program shows it
    Protected Function StartMain() As frmMain
        Main = New frmMain()
        Main.Show()
        ' A plain 0.2 s wait that keeps the message loop running, so Load and the early timer
        ' ticks happen.
        Pump(Function() False, 0.2)
        Return Main
    End Function

    ''' <summary>
    ''' Returns True once bDone holds and False after dSeconds; bDone is checked first, so a
    ''' condition that is already true returns at once.
    ''' </summary>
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

    'The program in a process of its own, for the jobs that end it; its window stands where frmMain_Load puts it
    Public Shared Function RunProgram(sArguments As String, Optional sHttpProxy As String = "", Optional sConfigHome As String = Nothing) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(ExeFolder, "GR WinUp.exe") & """ " & sArguments) With {.UseShellExecute = False}
        ' MONO_IOMAP=all lets the program's Windows-style paths resolve under Mono.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("http_proxy") = sHttpProxy
        If sConfigHome IsNot Nothing Then psi.EnvironmentVariables("XDG_CONFIG_HOME") = sConfigHome
        Dim p As Process = Process.Start(psi)
        ' Blocks until a window titled Windows Update Service exists, then waits 1.5 s more.
        Xdotool("search --sync --name ""Windows Update Service""")
        Thread.Sleep(1500)
        Return p
    End Function

    'PATH set for one action of the program in this process, and put back after it
    Public Shared Sub WithPath(sPath As String, oAction As Action)
        Dim sOldPath As String = Environment.GetEnvironmentVariable("PATH")
        Try
            Environment.SetEnvironmentVariable("PATH", sPath)
            ' The Finally puts PATH back even when the action throws.
            oAction()
        Finally
            Environment.SetEnvironmentVariable("PATH", sOldPath)
        End Try
    End Sub

    Public Shared Sub Xdotool(sArguments As String)
        ' Waits at most 20 s and does not check xdotool's result.
        Process.Start(New ProcessStartInfo("xdotool", sArguments) With {.UseShellExecute = False}).WaitForExit(20000)
    End Sub

    Public Shared Sub ClickAt(ptScreen As Point)
        Xdotool("mousemove " & ptScreen.X & " " & ptScreen.Y & " click 1")
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Main is set only by StartMain.
        If Main IsNot Nothing Then Main.Dispose()
    End Sub
End Class
