''' <summary>
''' Opens a document, folder or web address with the desktop's opener, as a double click would.
''' </summary>
Public Module DesktopOpener

    ''' <summary>
    ''' Windows opens the target through the shell. Mono's shell execute does not reach the
    ''' desktop's opener on Linux, so xdg-open is started with the target there.
    ''' </summary>
    Public Sub OpenWithDesktop(ByVal target As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & target & """")
        Else
            Process.Start(target)
        End If
    End Sub

End Module
