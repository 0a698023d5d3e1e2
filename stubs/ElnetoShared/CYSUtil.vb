' Stand-in for the shared library's utility module (ElnetoShared.CYSUtil).

Imports System.IO

Public Module CYSUtil

    ''' <summary>The registry application name under which both parts keep their settings.</summary>
    Public Function YSUtil_GetAppTitle() As String
        Return "ElnetoSoftware"
    End Function

    ''' <summary>Shows the message and returns the answer.</summary>
    Public Function YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = "") As MsgBoxResult
        Return MsgBox(prompt, buttons, title)
    End Function

    ''' <summary>This app's per-user folder under the application-data folder, created when
    ''' missing, ending with a separator.</summary>
    Public Function YSUtil_GetAppDataFolder() As String
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), YSUtil_GetAppTitle())
        Directory.CreateDirectory(folder)
        Return folder & Path.DirectorySeparatorChar
    End Function

    ''' <summary>Releases a real COM object; does nothing to others.</summary>
    Public Sub YSUtil_DestroyComObject(ByVal comObject As Object)
        If comObject IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(comObject) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
        End If
    End Sub

    ''' <summary>The text with each character that a file name cannot hold replaced by "_".</summary>
    Public Function YSUtil_MakeValidFileName(ByVal text As String) As String
        Dim result As New System.Text.StringBuilder(text)
        For Each bad As Char In Path.GetInvalidFileNameChars().Concat("\/:*?""<>|")
            result.Replace(bad, "_"c)
        Next
        Return result.ToString()
    End Function

    ''' <summary>Loads the section's language strings from LanguageStrings.ini beside the
    ''' program: lines "number=text" under "[section]".</summary>
    Public Sub YSUtil_LoadLanguageStrings(ByRef strings As Collection, ByVal section As String)
        strings = New Collection
        Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanguageStrings.ini")
        Dim inSection As Boolean = False
        For Each line As String In File.ReadAllLines(fileName)
            If line.StartsWith("[") Then
                inSection = String.Equals(line.Trim().Trim("["c, "]"c), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso line.Contains("=") Then
                Dim key As String = line.Substring(0, line.IndexOf("="c)).Trim()
                If Not strings.Contains(key) Then strings.Add(line.Substring(line.IndexOf("="c) + 1), key)
            End If
        Next
    End Sub

    ''' <summary>The string kept under a number or a control name, or "" when there is none.</summary>
    Public Function YSUtil_GetHelpForControl(ByVal strings As Collection, ByVal key As Object) As String
        If strings Is Nothing OrElse Not strings.Contains(CStr(key)) Then Return ""
        Return CStr(strings.Item(CStr(key)))
    End Function

End Module
