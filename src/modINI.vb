''' <summary>
''' Reads and writes key=value settings in INI-style text files, using the program's own file when
''' the path is empty. Section and key names match ignoring case and surrounding spaces. ReadIni
''' scans the lines while tracking the current section; WriteIni loads every line, replaces or
''' inserts one, then rewrites the file. Errors are only logged, so a failed read gives the default.
''' </summary>
Module modINI
    Private msModuleName As String = "modINI"

    'The program's own INI file beside its exe, when the caller passes ""
    Private Function IniFilePath(sIniFile As String) As String
        If sIniFile = "" Then Return My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
        Return sIniFile
    End Function

    ''' <summary>
    ''' Trimmed text before the first '='; a line with no '=' yields the whole trimmed line.
    ''' </summary>
    Private Function KeyOf(sLine As String) As String
        Return sLine.Split("="c)(0).Trim
    End Function

    Public Function ReadIni(sSection As String, sKey As String, sDefault As String, sIniFile As String) As String
        ReadIni = sDefault
        Try
            sIniFile = IniFilePath(sIniFile)
            If File.Exists(sIniFile) = False Then Exit Function
            Dim sCurrentSection As String = ""
            For Each sLine As String In File.ReadAllLines(sIniFile)
                sLine = sLine.Trim
                If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                    ' The header's inner text is trimmed, so "[ Settings ]" sets the section to
                    ' Settings.
                    sCurrentSection = sLine.Substring(1, sLine.Length - 2).Trim
                ElseIf sLine.Contains("=") AndAlso String.Equals(sCurrentSection, sSection, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(KeyOf(sLine), sKey, StringComparison.OrdinalIgnoreCase) Then
                    ' The first match wins and keeps all the text after the first '=': "k = a=b"
                    ' gives "a=b".
                    Return sLine.Substring(sLine.IndexOf("=") + 1).Trim
                End If
            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ReadIni", ex.Message, Erl)
        End Try
    End Function

    Public Sub WriteIni(sSection As String, sKey As String, sValue As String, sIniFile As String)
        Try
            sIniFile = IniFilePath(sIniFile)
            Dim oLines As New List(Of String)
            If File.Exists(sIniFile) Then oLines.AddRange(File.ReadAllLines(sIniFile))

            ' Only the first matching header is edited.
            Dim iLine As Integer = oLines.FindIndex(Function(s) String.Equals(s.Trim, "[" & sSection & "]", StringComparison.OrdinalIgnoreCase))
            If iLine < 0 Then
                oLines.Add("[" & sSection & "]")
                oLines.Add(sKey & "=" & sValue)
            Else
                iLine += 1
                Do While iLine < oLines.Count AndAlso Not oLines(iLine).Trim.StartsWith("[")
                    If String.Equals(KeyOf(oLines(iLine)), sKey, StringComparison.OrdinalIgnoreCase) Then Exit Do
                    iLine += 1
                Loop
                If iLine < oLines.Count AndAlso Not oLines(iLine).Trim.StartsWith("[") Then
                    ' The whole line is rewritten, so "MBNUGET = False" becomes "mbNuGet=True",
                    ' with the caller's casing.
                    oLines(iLine) = sKey & "=" & sValue
                Else
                    ' A scan that stopped at the next header inserts before it, so the key stays
                    ' inside its section.
                    oLines.Insert(iLine, sKey & "=" & sValue)
                End If
            End If
            File.WriteAllLines(sIniFile, oLines)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "WriteIni", ex.Message, Erl)
        End Try
    End Sub
End Module
