Imports Microsoft.Win32

''' <summary>
''' Plays the sound that the user's scheme assigns to a system event.
''' </summary>
Public Class Sound
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(Sound))

    ''' <summary>
    ''' Looks the event up under HKCU\AppEvents\Schemes\Apps\.Default\&lt;eventName&gt;\.Current and
    ''' plays the wave file named there; an event with no file plays nothing.
    ''' </summary>
    Public Shared Sub PlayWaveSystem(ByVal eventName As String)
        Try
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("AppEvents\Schemes\Apps\.Default\" & eventName & "\.Current")
            If key Is Nothing Then Return
            Dim file As String = CStr(key.GetValue(""))
            key.Close()
            If file <> "" AndAlso System.IO.File.Exists(Environment.ExpandEnvironmentVariables(file)) Then
                Dim player As New System.Media.SoundPlayer(Environment.ExpandEnvironmentVariables(file))
                player.Play()
            End If
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub
End Class
