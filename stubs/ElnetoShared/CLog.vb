' Stand-in for the shared library's log (ElnetoShared.CLog).

Public Class CLog

    ''' <summary>Appends a dated line to the section's log in the app-data folder when the
    ''' section's Debug setting is 1, or when force is True.</summary>
    Public Sub SaveMessage(ByVal section As String, ByVal title As String, ByVal message As String, ByVal force As Boolean)
        If force OrElse GetSetting(CYSUtil.YSUtil_GetAppTitle(), section, "Debug", "0") = "1" Then
            IO.File.AppendAllText(CYSUtil.YSUtil_GetAppDataFolder() & section & ".log", _
                CStr(Now) & vbTab & title & vbTab & message & Environment.NewLine)
        End If
    End Sub

End Class
