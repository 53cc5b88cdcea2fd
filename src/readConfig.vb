Imports System.IO

''' <summary>
''' The program's one settings file (settings.ini in ConfigPath): [section] lines, then
''' key=value lines. Each read and write goes to the file, so every window sees the same values.
''' </summary>
Public Module readConfig

    ''' <summary>
    ''' SyncLock on this object keeps this module's reads and writes from overlapping within one
    ''' process; it does not hold back another process using the same file.
    ''' </summary>
    Private ReadOnly fileLock As New Object

    Public ReadOnly Property settingsFile As String
        Get
            ' ConfigPath is joined without a separator, so it has to end with one for the file to
            ' land inside that folder.
            Return ConfigPath & "settings.ini"
        End Get
    End Property

    Public Sub loadConfigFile()
        Directory.CreateDirectory(ConfigPath)
        If Not File.Exists(settingsFile) Then File.WriteAllText(settingsFile, String.Empty)
    End Sub

    Public Function readValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        SyncLock fileLock
            If Not File.Exists(settingsFile) Then Return defaultValue
            Dim current As String = Nothing
            For Each line As String In File.ReadAllLines(settingsFile)
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    ' Any line that starts with "[" and ends with "]" opens a section, so a later
                    ' header with the same name is searched too.
                    current = line.Substring(1, line.Length - 2)
                ElseIf current = section AndAlso line.StartsWith(key & "=") Then
                    ' Lines are matched untrimmed and case-sensitively, and the first "key=" line
                    ' wins; everything after the first "=" is returned, so "a=b=c" read for key a
                    ' gives "b=c".
                    Return line.Substring(key.Length + 1)
                End If
            Next
            Return defaultValue
        End SyncLock
    End Function

    Public Function readNumber(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As Long
        ' Val keeps only the leading number and CLng rounds halves to even: "12abc" gives 12,
        ' "abc" gives 0, "2.5" gives 2.
        Return CLng(Val(readValue(section, key, defaultValue)))
    End Function

    Public Sub writeValue(ByVal section As String, ByVal key As String, ByVal value As String)
        SyncLock fileLock
            loadConfigFile()
            Dim lines As New List(Of String)(File.ReadAllLines(settingsFile))
            ' Only the first header of that name is updated; a missing section is appended, with
            ' its key, at the end of the file.
            Dim start As Integer = lines.IndexOf("[" & section & "]")
            If start < 0 Then
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            Else
                Dim n As Integer = start + 1
                Do While n < lines.Count AndAlso Not lines(n).StartsWith("[")
                    If lines(n).StartsWith(key & "=") Then Exit Do
                    n += 1
                Loop
                If n < lines.Count AndAlso lines(n).StartsWith(key & "=") Then
                    lines(n) = key & "=" & value
                Else
                    ' n stops at the next header, so a new key lands at the end of its section:
                    ' [a], x=1, [b] plus y=2 gives [a], x=1, y=2, [b].
                    lines.Insert(n, key & "=" & value)
                End If
            End If
            File.WriteAllLines(settingsFile, lines)
        End SyncLock
    End Sub

End Module
