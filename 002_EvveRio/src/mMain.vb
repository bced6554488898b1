' Command-line entry point for an update run: it parses dash-prefixed switches into local
' settings, may switch the update path to an external server, waits for named ActiveX or process
' targets, and then runs either DoUpdate or the code check. Afterwards it writes this run's
' messages to IxmeRen.log and appends them to IxmeRenAll.log. It then reports errors and may start
' a follow-up program. The message ID taken at the start marks where this run's messages begin,
' and the error check at the end uses it to pick the exit code.
Imports EvveRio.ISHUAC
Imports EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging

Module mMain

    <STAThread()>
    Public Function Main() As Integer

        ' Taken before any work is done, so that the error check, message display and XML export
        ' at the end all start from the same point.
        Dim l_MessageCount As Integer = TORTERIO.TORTERIOTools.TORTERIOMessaging.MessagesLastID(TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical)

        Dim l_LocalFolder As String = ""
        Dim l_ID As String = ""
        Dim l_StandAlone As String = "0"
        Dim l_Typ As String = "0"
        Dim l_ShellFile As String = ""
        Dim l_DoBefore As String = ""
        Dim l_DoUpdate As Boolean = True

        Dim l_ActiveXName As String = ""
        Dim l_ProcessName As String = ""
        Dim l_ExitCodeCheck As Boolean = True
        Dim l_Path As String = ""
        Dim l_StandAloneTestMode As Boolean = False
        Dim l_DelMsgIDs As String = ""

        Dim l_StandAloneNoErrorReport As Boolean = False
        Dim l_StandAloneCodeIntern As Boolean = True
        Dim l_ForceStandardUpdate As String = ""

        Dim l_Silent As Boolean
        Dim l_ExitFromUpdate As Boolean
        Dim l_ActiveXWait As Boolean
        Dim l_ActiveXWaitName As String
        Dim l_DownloadMsi As Boolean
        Dim l_DownloadUseExtern As Boolean
        Dim l_ShellWait As Boolean
        Dim l_CMD As String
        Dim l_Force As Boolean
        Dim l_DoAfter As String
        Dim l_ShellMsi As Boolean
        Dim l_ProcessName2 As String
        Dim l_DownloadURL As String
        Dim l_OptionJ As Boolean
        Dim l_ShellWait_GUI As Boolean
        Dim l_DeleteMsi As Boolean
        Dim l_DeleteMsi_Pfade As String
        Dim l_ShellPath As Boolean
        Dim l_ShowAllMsg As Boolean
        Dim l_StandAloneApp As String
        Dim l_StandAloneCodeSign As Boolean
        Dim l_CodeSignFilePath As String
        Dim l_CodeSignPFXPass As String
        Dim l_StandAloneCodeSignVerify As Boolean
        Dim l_StandAloneCodeFileNameAdd As String
        Dim l_StandAloneCodeVersionAdd As String
        Dim l_StandAloneCodeAddAppName As String
        Dim l_StandAloneCodeAddAppVersion As String
        Dim l_StandAloneCodeNoTimeStamp As Boolean

        'Bis hierher der letzte Versuch, dass das Programm als Admin ausgeführt wird
        Try
            ' When this check returns False, the current call (assembly name plus all
            ' arguments, the -#e password hidden) is written to last_Update.bat so the same
            ' update can be started again.
            If TORTERIO_UAC.CheckIfAdminIsNeeded(My.Application.Info.DirectoryPath) = False Then
                Dim l_startFile As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "last_Update.bat")
                Dim l_aktCommand As String = My.Application.Info.AssemblyName & " " & mTools.HidePFXPass(Microsoft.VisualBasic.Command())
                If IO.File.Exists(l_startFile) = True Then IO.File.Delete(l_startFile)
                IO.File.WriteAllText(l_startFile, l_aktCommand)
            End If
        Catch ex As Exception
            TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd2("Fehler beim Erstellen von Last_Update.bat / Error creating Last_Update.bat", ex, MsgTypes.IsError_Critical, False, Nothing)
        End Try

        ' Each argument is matched only by a lowercase prefix, and every If is tested
        ' independently, so a later argument with the same switch overwrites an earlier value.
        Dim l_arglist() As String = mTools.SplitCommandLineArgs(Microsoft.VisualBasic.Command())

        For Each l_arg As String In l_arglist
            If l_arg Is Nothing = False Then
                ' All single quotes are removed, so "-s'C:\My Dir'" gives the folder C:\My Dir.
                l_arg = l_arg.Replace("'", "")

                ' Mid is 1-based, so Mid(arg, 3) is the text after a two-character switch:
                ' "-sC:\Temp" gives "C:\Temp".
                If LCase(Left(l_arg, 2)) = "-s" Then l_LocalFolder = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-t" Then l_Path = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-m" Then l_Silent = True

                ' l_DoUpdate already starts as True, and "-#c" and "-#f" clear it. A "-u" placed
                ' after either of them turns the update back on.
                If LCase(Left(l_arg, 2)) = "-u" Then l_DoUpdate = True
                If LCase(Left(l_arg, 2)) = "-a" Then l_ID = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-v" Then l_Typ = Mid(l_arg, 3)


                If LCase(Left(l_arg, 3)) = "-w-" Then l_ExitFromUpdate = False
                If LCase(Left(l_arg, 3)) = "-w+" Then l_ExitFromUpdate = True

                ' "-b-" also matches this two-character test, so it first sets the wait flag with
                ' the name "-". The next line then turns the flag off again.
                If LCase(Left(l_arg, 2)) = "-b" Then
                    l_ActiveXWait = True
                    l_ActiveXWaitName = Mid(l_arg, 3)
                End If
                If LCase(Left(l_arg, 3)) = "-b-" Then l_ActiveXWait = False

                If LCase(Left(l_arg, 2)) = "-g" Then l_DownloadMsi = True
                If LCase(Left(l_arg, 2)) = "-e" Then l_DownloadUseExtern = True
                ' "-e-" matches "-e" on the line above as well, and this line runs second, so
                ' "-e-" leaves the flag False.
                If LCase(Left(l_arg, 3)) = "-e-" Then l_DownloadUseExtern = False

                If LCase(Left(l_arg, 2)) = "-n" Then l_ShellWait = True

                If LCase(Left(l_arg, 2)) = "-r" Then l_ShellFile = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-c" Then l_CMD = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-f" Then l_Force = True
                If LCase(Left(l_arg, 2)) = "-o" Then l_DoAfter = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-x" Then l_DoBefore = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-h" Then l_ShellMsi = True

                ' The same "-p" switch also sets l_ShellPath further down, so a single argument
                ' both names the ActiveX target and sets that flag.
                If LCase(Left(l_arg, 2)) = "-p" Then l_ActiveXName = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-z" Then l_ProcessName2 = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-i" Then l_DownloadURL = Mid(l_arg, 3)
                If LCase(Left(l_arg, 2)) = "-j" Then l_OptionJ = True
                If LCase(Left(l_arg, 2)) = "-k" Then l_ExitCodeCheck = False
                If LCase(Left(l_arg, 2)) = "-l" Then l_ShellWait_GUI = False

                If LCase(Left(l_arg, 2)) = "-d" Then
                    l_DeleteMsi = True
                    l_DeleteMsi_Pfade = Mid(l_arg, 3)
                End If

                If LCase(Left(l_arg, 2)) = "-p" Then l_ShellPath = True


                If LCase(Left(l_arg, 2)) = "-q" Then l_ShowAllMsg = False

                ' Switches starting with "-#" are three characters long, so the value is read from
                ' position 4: "-#a1" gives "1".
                If LCase(Left(l_arg, 3)) = "-#a" Then l_StandAlone = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#b" Then l_StandAloneApp = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#c" Then
                    l_StandAloneCodeSign = True
                    ' Code signing and the update exclude each other: with DoUpdate off, the code
                    ' check can run further down.
                    l_DoUpdate = False
                End If

                If LCase(Left(l_arg, 3)) = "-#d" Then l_CodeSignFilePath = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#e" Then l_CodeSignPFXPass = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#f" Then
                    l_StandAloneCodeSignVerify = True
                    l_DoUpdate = False
                End If

                If LCase(Left(l_arg, 3)) = "-#g" Then l_StandAloneCodeFileNameAdd = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#h" Then l_StandAloneCodeVersionAdd = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#i" Then l_StandAloneCodeAddAppName = Mid(l_arg, 4)

                If LCase(Left(l_arg, 3)) = "-#j" Then l_StandAloneCodeAddAppVersion = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#k" Then l_ProcessName = Mid(l_arg, 4)
                If LCase(Left(l_arg, 3)) = "-#l" Then l_StandAloneCodeNoTimeStamp = True
                If LCase(Left(l_arg, 3)) = "-#p" Then l_ShellPath = True
                If LCase(Left(l_arg, 3)) = "-#t" Then l_StandAloneTestMode = True

                ' Suppresses the message dialog at the end. Instead, errors go to a time-stamped
                ' XML file and the exit code becomes 99.
                If LCase(Left(l_arg, 8)) = "-#silent" Then l_StandAloneNoErrorReport = True

                ' Wrapped in semicolons so that every ID, the first and the last included, sits
                ' between two separators: "-#del5;7" gives ";5;7;".
                If LCase(Left(l_arg, 5)) = "-#del" Then l_DelMsgIDs = ";" & Mid(l_arg, 6) & ";"

                If LCase(Left(l_arg, 5)) = "-#int" Then l_StandAloneCodeIntern = False

                If LCase(Left(l_arg, 7)) = "-ignore" Then l_ForceStandardUpdate = Mid(l_arg, 8)

            End If

        Next

        ' Ensures a trailing slash before the server check. An empty path becomes "/".
        If l_Path.EndsWith("/") = False Then l_Path = l_Path & "/"

        Try
            If l_StandAloneCodeIntern = True Then
                If l_Path.ToLower.Contains("update.vendor.example".ToLower) = True Then
                    Dim l_Url_TORTERIO_Register = l_Path.Replace("update.vendor.example", "updateextern.vendor.example").Replace("http:", "https:")
                    Dim l_WebClient = TORTERIO_RegisterWeb.GetWebClient()
                    'Ob ein Connect aufgebaun werden kann überprüfen
                    Dim l_Ergebnis = Nothing

                    ' A failed download is ignored and leaves l_Ergebnis as Nothing, so the
                    ' original path is kept.
                    Try
                        l_Ergebnis = l_WebClient.DownloadString(l_Url_TORTERIO_Register)
                    Catch ex As Exception

                    End Try

                    ' The path is switched, and the external-server flag is set, only when the
                    ' probe returned a non-empty response.
                    If l_Ergebnis Is Nothing = False AndAlso l_Ergebnis <> String.Empty Then
                        l_Path = l_Url_TORTERIO_Register
                        mUpdate.m_IsExternServer = True
                    End If
                    l_WebClient.Dispose()
                End If
            End If
        Catch ex As Exception
            TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd2("Fehler beim Verbindungsaufbau zum externen Server / Error creating connection to external server.", ex, MsgTypes.IsError_NonCritical, False, Nothing)
        End Try

        Dim l_runUpdate As Boolean = True
        Try
            If l_LocalFolder <> String.Empty Then
                ' A folder that cannot be created is ignored here, and the update still runs.
                If IO.Directory.Exists(l_LocalFolder) = False Then IO.Directory.CreateDirectory(l_LocalFolder)
            End If
        Catch ex As Exception
        End Try

        ' Each wait returns whether the run may go on. A False result from either wait skips both
        ' the update and the code check.
        If l_runUpdate = True AndAlso l_ActiveXName <> String.Empty Then l_runUpdate = WaitForActiveX2End(l_ActiveXName)
        If l_runUpdate = True AndAlso l_ProcessName <> String.Empty Then l_runUpdate = WaitForProcesses2End(l_ProcessName)

        If l_runUpdate = True Then
            If l_DoUpdate = True Then
                ' Only runs when no "-#c" or "-#f" switch was given, or when a later "-u" overrode
                ' them.
                DoUpdate(l_LocalFolder, l_Path, l_ShellMsi, l_ExitFromUpdate, l_ActiveXWait, l_DownloadUseExtern, l_Force, l_DoBefore, l_ShellWait, l_ShellWait_GUI, l_ExitCodeCheck, l_StandAloneTestMode, _
                         l_DelMsgIDs, l_ForceStandardUpdate, l_StandAloneNoErrorReport)
            ElseIf l_StandAloneCodeSign = True Then
                ' Receives the values of "-#a", "-a" and "-v". "-#f" alone turns off the update
                ' but does not reach this branch.
                TORTERIO_RegisterWeb.DoCodeCheck(l_StandAlone, l_ID, l_Typ)
            End If
        End If


        Try
            Dim l_LogPath = IO.Path.Combine(My.Application.Info.DirectoryPath, "IxmeRen.log")
            Dim l_LogPathAll = IO.Path.Combine(My.Application.Info.DirectoryPath, "IxmeRenAll.log")

            ' Deleted first so IxmeRen.log holds only this run, while IxmeRenAll.log
            ' collects every run.
            If IO.File.Exists(l_LogPath) = True Then IO.File.Delete(l_LogPath)

            Dim l_Line As String
            l_Line = vbCrLf & vbCrLf & vbCrLf
            l_Line = l_Line + "######################################################################################################" & vbCrLf
            l_Line = l_Line + "####  " & Now().ToString("yyyyMMdd HHmmss") & vbCrLf
            l_Line = l_Line + "#### " & mTools.HidePFXPass(Microsoft.VisualBasic.Command()) & vbCrLf
            l_Line = l_Line + "######################################################################################################" & vbCrLf
            l_Line = l_Line + vbCrLf & vbCrLf

            ' -1 selects every message rather than only those since l_MessageCount. The export
            ' writes the file first, and the header is prepended on the next step.
            TORTERIO.TORTERIOTools.TORTERIOMessaging.exportMessages(l_LogPath, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.Alle, False, True, -1)

            ' The header is placed in front by reading the exported text back and rewriting the
            ' whole file.
            IO.File.WriteAllText(l_LogPath, l_Line & IO.File.ReadAllText(l_LogPath))

            ' Copies this run's complete log onto the end of the cumulative log. Any failure in
            ' this block leaves both logs as they are and is not reported.
            IO.File.AppendAllText(l_LogPathAll, IO.File.ReadAllText(l_LogPath))

        Catch ex As Exception
            'Fehler (Kategorie 18) kann nicht gelogged werden
        End Try

        Dim l_ShellCMD As String = ""
        Dim l_ShellPara As String = ""
        ' An existing file is started as it is. Otherwise the value is read as an executable followed by
        ' arguments, split after ".exe": "C:\a\b.exe /x" gives "C:\a\b.exe" and "/x".
        If IO.File.Exists(l_ShellFile) Then l_ShellCMD = l_ShellFile
        If l_ShellFile <> String.Empty AndAlso IO.File.Exists(l_ShellFile) = False Then
            Dim l_tmpExtIndex As Integer = l_ShellFile.ToLower.IndexOf(".exe")
            ' Requires ".exe" after the first character. A value with no ".exe" is reported as
            ' missing.
            If l_tmpExtIndex > 0 Then
                l_ShellCMD = l_ShellFile.Substring(0, l_tmpExtIndex + 4)
                l_ShellPara = l_ShellFile.Substring(l_tmpExtIndex + 4).Trim
                If IO.File.Exists(l_ShellCMD) = False Then
                    l_ShellCMD = ""
                    l_ShellPara = ""
                    ' These messages are added after the log files were written, so they are not
                    ' in IxmeRen.log. They do count in the error check below and set the exit
                    ' code.
                    TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Zu startende Datei konnte nicht gefunden werden(" & l_ShellFile & ")", "mMain", Nothing, MsgTypes.IsError_Critical, False, Nothing)
                End If
            Else
                TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Zu startende Datei konnte nicht gefunden werden(" & l_ShellFile & ")", "mMain", Nothing, MsgTypes.IsError_Critical, False, Nothing)

            End If
        End If

        Dim ExitCode As Integer = 0
        ' Only errors recorded after l_MessageCount count here, so earlier messages do not change
        ' the exit code.
        If TORTERIO.TORTERIOTools.TORTERIOMessaging.MessagesErrOccured(l_MessageCount) = True Then
            ExitCode = 1

            If l_StandAloneNoErrorReport = False Then
                'Alle Meldungen ausgeben
                TORTERIO.TORTERIOTools.TORTERIOMessaging.MessagesShow(l_MessageCount, MsgTypes.IsError_Critical, Nothing, False, False)
            Else
                'Nur die wesntlichen Meldungen ausgeben, da dieser Vorgang automatisch ohne Benutzer abläuft
                Dim l_LogPath = IO.Path.Combine(My.Application.Info.DirectoryPath, Now.ToString("yyyyMMdd_HHmm") & "_ERROR.xml")
                ExitCode = 99
                TORTERIO.TORTERIOTools.TORTERIOMessaging.exportMessages(l_LogPath, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.Alle, False, True, l_MessageCount)
            End If

        End If

        ' Starts the whole original string, parameters included, without waiting. Double spaces
        ' are reduced to single ones before the call, and a failure to start is ignored and does
        ' not change the exit code.
        If l_ShellCMD <> String.Empty AndAlso IO.File.Exists(l_ShellCMD) = True Then
            Try
                Shell(l_ShellFile.Replace("  ", " "), AppWinStyle.NormalFocus, False, -1)
            Catch ex As Exception

            End Try
        End If

        ' The return value of Main becomes the process exit code that the calling script or
        ' program sees.
        Return ExitCode

    End Function

End Module
