Imports EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging

Module mUpdate

    ' True, wenn mMain den externen Server erreicht hat; RepWebAdr nimmt dann https.
    Public m_IsExternServer As Boolean = False

    ''' <summary>
    ''' Update aus den Schaltern von mMain: LocalFolder ist der lokale Ordner (-s), Path die URL des
    ''' Serverordners (-t).
    ''' </summary>
    Public Function DoUpdate(ByVal LocalFolder As String, ByVal Path As String, ByVal ShellMsi As Boolean, ByVal ExitFromUpdate As Boolean, ByVal ActiveXWait As Boolean, ByVal DownloadUseExtern As Boolean, ByVal Force As Boolean, ByVal DoBefore As String, ByVal ShellWait As Boolean, ByVal ShellWait_GUI As Boolean, ByVal ExitCodeCheck As Boolean, ByVal StandAloneTestMode As Boolean, _
                             ByVal DelMsgIDs As String, ByVal ForceStandardUpdate As String, ByVal StandAloneNoErrorReport As Boolean) As Boolean
        If DoBefore <> String.Empty Then
            Try
                ' Programm und Argumente trennen sich am ersten Leerzeichen, wenn es den ganzen Text nicht als Datei gibt
                Dim l_File As String = DoBefore
                Dim l_Args As String = ""
                If IO.File.Exists(DoBefore) = False AndAlso DoBefore.Contains(" ") Then
                    l_File = DoBefore.Substring(0, DoBefore.IndexOf(" "))
                    l_Args = DoBefore.Substring(DoBefore.IndexOf(" ") + 1).Trim
                End If
                Dim l_Proc As Process = Process.Start(l_File, l_Args)
                If ShellWait Then
                    l_Proc.WaitForExit()
                    If ExitCodeCheck AndAlso l_Proc.ExitCode <> 0 Then
                        MessageAdd("Vorab-Befehl endete mit Fehlercode " & l_Proc.ExitCode & "(" & DoBefore & "), kein Update", "mUpdate-->DoUpdate", Nothing, MsgTypes.IsError_Critical)
                        Return False
                    End If
                End If
            Catch ex As Exception
                MessageAdd("Fehler beim Ausführen des Vorab-Befehls(" & DoBefore & "), kein Update", "mUpdate-->DoUpdate", ex, MsgTypes.IsError_Critical)
                Return False
            End Try
        End If

        Dim l_Cfg As New TORTERIO.RegUpdate.Update.UpdateCFG
        l_Cfg.ServerpathRel = Path
        l_Cfg.SearchSubForlders = True
        l_Cfg.Force = Force
        l_Cfg.doExchange = Not StandAloneTestMode
        l_Cfg.Silent = StandAloneNoErrorReport
        l_Cfg.ShowForm = Not StandAloneNoErrorReport
        Return TORTERIO.RegUpdate.Update.Update.DoUpdate(LocalFolder, l_Cfg)
    End Function

End Module
