''' <summary>
''' Appends text to the file named by the LogPath setting, in Shift_JIS, creating the file's folder
''' first if it is missing. No newline is added, so callers must supply their own line breaks.
''' </summary>
Module Common
    Public Sub WriteLog(ByVal strLogData As String)
        Try
            If System.IO.Directory.Exists(IO.Path.GetDirectoryName(My.Settings.LogPath)) = False Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(My.Settings.LogPath))
            End If
            IO.File.AppendAllText(My.Settings.LogPath, strLogData, System.Text.Encoding.GetEncoding("shift_jis"))
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Module
