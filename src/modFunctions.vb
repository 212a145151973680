''' <summary>
''' Shared helpers: a tab-separated error log that the other modules' Catch blocks feed, wait-cursor
''' switching for a form, starting an external program, writing or appending text to a file, and
''' wrapping a path in double quotes. RunMyProcess and WriteTextToFile catch their own exceptions
''' and pass them to WriteToErrorLog, so callers see a failure only as a log entry or, for
''' WriteTextToFile, as a False result.
''' </summary>
Module modFunctions
    ''' <summary>
    ''' Written as the module field of each log entry from this module.
    ''' </summary>
    Private msModuleName As String = "modFunctions"

    'One dated line a failure, in the program's error log beside its exe; never throws
    Public Sub WriteToErrorLog(sModuleName As String, sRoutine As String, sMessage As String, iLine As Integer)
        Try
            File.AppendAllText(My.Application.Info.DirectoryPath & "\" & "ErrorLog.txt",
                               Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & sModuleName & vbTab & sRoutine & vbTab & sMessage & vbTab & "Line " & iLine & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub MouseWait(oForm As Form)
        oForm.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub MouseGo(oForm As Form)
        oForm.Cursor = Cursors.Default
    End Sub

    Public Sub RunMyProcess(sFile As String, sArguments As String, bWaitForExit As Boolean, sWorkingFolder As String, bShowWindow As Boolean)
        Try
            Dim myprocess As New Process()
            myprocess.StartInfo.FileName = sFile
            myprocess.StartInfo.Arguments = sArguments
            myprocess.StartInfo.WorkingDirectory = sWorkingFolder
            ' With UseShellExecute off, sFile must be an executable rather than a document, and
            ' CreateNoWindow then takes effect.
            myprocess.StartInfo.UseShellExecute = False
            myprocess.StartInfo.CreateNoWindow = Not bShowWindow
            myprocess.Start()
            ' Waiting blocks the calling thread until the program exits.
            If bWaitForExit Then myprocess.WaitForExit()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunMyProcess", sFile & " " & sArguments & ": " & ex.Message, Erl)
        End Try
    End Sub

    Public Function WriteTextToFile(sText As String, sFile As String, bOverwrite As Boolean) As Boolean
        WriteTextToFile = False
        Try
            If bOverwrite Then
                File.WriteAllText(sFile, sText)
            Else
                File.AppendAllText(sFile, sText)
            End If
            WriteTextToFile = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "WriteTextToFile", sFile & ": " & ex.Message, Erl)
        End Try
    End Function

    Public Function DoubleQuoteMyPath(sPath As String) As String
        Return Chr(34) & sPath & Chr(34)
    End Function
End Module
