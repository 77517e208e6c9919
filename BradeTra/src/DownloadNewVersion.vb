' Asks the user whether to install a newer application version and, if they accept, starts the
' upgrader executable from the startup folder. A module-level flag lets the optional prompt appear
' only once per run, while a required update prompts on every call. The return value tells the
' caller whether the user accepted, even when starting the upgrader then fails and the error is
' logged and shown.
Imports ApplicationGlobal
Imports System.Diagnostics
Imports Microsoft.Win32.Registry
Imports IBComm


Module DownloadNewVersion
    ''' <summary>
    ''' Set on the first prompt and never cleared, so it suppresses later optional prompts for the
    ''' rest of the run.
    ''' </summary>
    Private NewVersionMSGBoxViewed As Boolean = False
    Private logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(DownloadNewVersion))

    Function DownloadNew(ByVal ServerVersion As String, ByVal mustDownload As Boolean) As Boolean
        DownloadNew = False

        ' With mustDownload True the prompt always shows; otherwise only the first call asks, and
        ' later calls return False without any dialog.
        If mustDownload Or NewVersionMSGBoxViewed = False Then
            NewVersionMSGBoxViewed = True
            Dim err As String
            If mustDownload Then
                err = Translator.GetExternalString("new_version_required", "Dostupna je nova verzija BradeTra aplikacije, slanje SMS poruka sa aktualnom verzijom nije moguce.Zelite li skinuti i instalirati novu verziju ?")
            Else
                err = Translator.GetExternalString("new_version_exists", "Dostupna je nova verzija BradeTra aplikacije. Zelite li skinuti i instalirati novu verziju ?")
            End If
            If frmMessageBox.MsgBox(err, MsgBoxStyle.OkCancel, Translator.GetExternalString("information", "Obavijest"), True) = MsgBoxResult.Ok Then
                ' Set before the launch, so a failing Process.Start still returns True to the
                ' caller.
                DownloadNew = True

                Try
                    ' Non-production servers start the upgrader with the "debug" argument.
                    ' Combined rather than joined with a backslash, which Mono would take as part of
                    ' the file name, so the upgrader would not find its own folder.
                    Dim upgrader As String = System.IO.Path.Combine(Application.StartupPath, "IBUpgrade.exe")
                    If GUICommunicator.IsProductionUrl = True Then
                        Process.Start(upgrader)
                    Else
                        Process.Start(upgrader, "debug")
                    End If
                Catch ex As Exception
                    logger.Error(ex)
                    frmMessageBox.MsgBox(Translator.GetExternalString("error", "Pogreška") & ":" & ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
                End Try
            End If
        End If

    End Function

End Module
