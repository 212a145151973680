Module modUpdateScript
    'The VBScript that frmMain saves as UShort.vbs and runs with cscript: searches the Windows Update Agent
    'for software updates not installed yet, then accepts, downloads and installs them; quits with the result code
    Public Function UpdateScript() As String
        Return "Set oSession = CreateObject(""Microsoft.Update.Session"")
Set oSearcher = oSession.CreateUpdateSearcher()
WScript.Echo ""Searching for updates...""
Set oSearchResult = oSearcher.Search(""IsInstalled=0 and Type='Software'"")
If oSearchResult.Updates.Count = 0 Then
    WScript.Echo ""There are no applicable updates.""
    WScript.Quit 0
End If

Set oUpdates = CreateObject(""Microsoft.Update.UpdateColl"")
For I = 0 To oSearchResult.Updates.Count - 1
    Set oUpdate = oSearchResult.Updates.Item(I)
    If Not oUpdate.EulaAccepted Then oUpdate.AcceptEula
    WScript.Echo I + 1 & ""> "" & oUpdate.Title
    oUpdates.Add oUpdate
Next

Set oDownloader = oSession.CreateUpdateDownloader()
oDownloader.Updates = oUpdates
oDownloader.Download

Set oInstaller = oSession.CreateUpdateInstaller()
oInstaller.Updates = oUpdates
Set oInstallResult = oInstaller.Install()
WScript.Echo ""Updates installed: "" & oUpdates.Count
WScript.Echo ""Result code: "" & oInstallResult.ResultCode
WScript.Echo ""Restart required: "" & oInstallResult.RebootRequired
WScript.Quit oInstallResult.ResultCode
"
    End Function
End Module
