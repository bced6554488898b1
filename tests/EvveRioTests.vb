Imports System.IO
Imports EvveRio
Imports EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging

Public Class EvveRioTests

    ''' <summary>
    ''' EvveRio.exe, its logs and its error reports are in the test host's base folder. RunEvveRio
    ''' starts the program from there.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = AppDomain.CurrentDomain.BaseDirectory

    <Fact>
    Public Sub LicenceCheckUploadsTheRegistrationRequestAndEndsRefused()
        ' Deleted first, so that the file being there afterwards shows this run wrote it.
        Dim l_Codefile As String = Path.Combine(ExeDir, "Codefile.torterio")
        If File.Exists(l_Codefile) Then File.Delete(l_Codefile)
        Dim l_Messages As New List(Of String)
        Dim l_Sent As Boolean = False
        ' The activation question is answered Yes and the fill-in warning OK. The registration
        ' form is sent once with its fields empty, which brings up the warning, and then filled
        ' and sent again.
        RunUI(Sub() TORTERIO_RegisterWeb.DoCodeCheck("1001", "App", "24.1"),
              Function(form)
                  If AnswerMessage(form, "aktivieren", DialogResult.Yes) OrElse AnswerMessage(form, "Bittefüllen", DialogResult.OK) Then Return True
                  Dim l_Reg = TryCast(form, F_Message)
                  If l_Reg Is Nothing OrElse l_Sent Then Return False
                  ' first with the required fields empty, then filled
                  If l_Messages.Count > 1 Then
                      l_Reg.txt_name.Text = "Max Muster"
                      l_Reg.txt_company.Text = "Muster GmbH"
                      l_Sent = True
                  End If
                  l_Reg.cmd_send.PerformClick()
                  Return True
              End Function, l_Messages)
        Assert.Contains(l_Messages, Function(m) m.StartsWith("Bittefüllen"))
        ' The request reaches the server's incoming folder. Its name starts with the ID and the
        ' version without its dot, so 24.1 gives 241, and exactly one such file is expected.
        Dim l_Request As String = File.ReadAllText(Assert.Single(Directory.GetFiles(Incoming, "1001_241_*.TORTERIOCod")))
        Assert.Contains("Name: Muster GmbH", l_Request)
        Assert.Contains("'Anwender: Max Muster", l_Request)
        Assert.True(File.Exists(l_Codefile))
        ' No copy of the request is left in the program folder.
        Assert.Empty(Directory.GetFiles(ExeDir, "1001_241_*.TORTERIOCod"))
    End Sub

    <Fact>
    Public Sub MadeUpCodeIsRefused()
        Dim l_Info As CodeInfo = Nothing
        Dim l_Messages As New List(Of String)
        ' The code entry dialog gets a made-up code. The "ungültig" message that follows is
        ' answered with OK.
        RunUI(Sub() l_Info = F_EnterRegCode.CheckCode("1:HDNUM;ABC:MSNUM;Muster GmbH"),
              Function(form)
                  If AnswerMessage(form, "ungültig", DialogResult.OK) Then Return True
                  Dim l_Entry = TryCast(form, F_EnterRegCode)
                  If l_Entry Is Nothing Then Return False
                  l_Entry.txt_Code.Text = "0123456789ABCDEF"
                  l_Entry.cmd_OK.PerformClick()
                  Return True
              End Function, l_Messages)
        Assert.False(l_Info.CodeOK)
        ' The refused result still carries the name taken from the last field of the input.
        Assert.Equal("Muster GmbH", l_Info.Name)
        Assert.Contains("Der eingegebene Code ist ungültig.", l_Messages)
        ' An empty code read against a semicolon-separated line is refused as well.
        Assert.False(New CodeGen().ReadCode("", "1;ABC;Muster GmbH;").CodeOK)
    End Sub

    <Fact>
    Public Sub RunIsLoggedAndWithSilentItsErrorsGoToAnErrorFileWithExitCode99()
        Dim l_AllLog As String = Path.Combine(ExeDir, "IxmeRenAll.log")
        ' Length of the cumulative log before the run, or 0 if it does not exist yet.
        Dim l_AllBefore As Long = If(File.Exists(l_AllLog), New FileInfo(l_AllLog).Length, 0)
        ' The target URL and the program to start do not exist, and -#silent is given, so the run
        ' ends with exit code 99.
        Assert.Equal(99, RunEvveRio("-s" & NewFolder("local"), "-t" & Url("gibtsnicht/"), "-r/gibtsnicht/prog.exe", "-#eGeheim1", "-#silent"))

        Dim l_Log As String = File.ReadAllText(Path.Combine(ExeDir, "IxmeRen.log"))
        Assert.Contains("#### -s", l_Log)
        ' the code-signing password shows neither in the log nor in the restart file
        Assert.Contains("-#e**** ", l_Log)
        Assert.DoesNotContain("Geheim1", File.ReadAllText(Path.Combine(ExeDir, "last_Update.bat")))
        Assert.Contains("<Text>Fehler beim Update von", l_Log)
        ' The cumulative log grows by exactly the size of this run's log. Before plus run length
        ' must equal after, so the run log is appended whole.
        Assert.Equal(l_AllBefore + New FileInfo(Path.Combine(ExeDir, "IxmeRen.log")).Length, New FileInfo(l_AllLog).Length)
        ' Earlier runs may have left reports, so the newest by write time is taken.
        Dim l_Report As String = Directory.GetFiles(ExeDir, "*_ERROR.xml").OrderBy(Function(f) File.GetLastWriteTime(f)).Last
        Assert.Contains("Zu startende Datei konnte nicht gefunden werden", File.ReadAllText(l_Report))
        Assert.Contains("Fehler beim Update von", File.ReadAllText(l_Report))
    End Sub

    <Fact>
    Public Sub CriticalErrorWithoutSilentIsShownAndEndsWithExitCode1()
        ' the test host's own arguments hold no switch of EvveRio: a run without -s and -t, which fails
        Dim l_ExitCode As Integer = -1
        Dim l_Messages As New List(Of String)
        ' Main runs in-process, so its message box can be answered. Without silent mode the error
        ' is shown, and the exit code is 1 rather than 99.
        RunUI(Sub() l_ExitCode = mMain.Main(), Function(form) AnswerMessage(form, "Fehler beim Update", DialogResult.OK), l_Messages)
        Assert.Contains(l_Messages, Function(m) m.StartsWith("Fehler beim Update von  aus /"))
        Assert.Equal(1, l_ExitCode)
    End Sub

    <Fact>
    Public Sub QuotedCommandLineKeepsEveryArgument()
        ' The quoted argument stays one entry with its space. Nothing entries are dropped before
        ' the comparison.
        Assert.Equal({"-s/tmp/a b", "-f", "x"}, SplitCommandLineArgs("'-s/tmp/a b' -f x").Where(Function(a) a IsNot Nothing).ToArray)
    End Sub

    <Fact>
    Public Sub CommandBeforeTheUpdateThatFailsStopsItUnlessExitCodeCheckIsOff()
        ' Only the unique folder name is used. Serve places a.txt under that name in the served
        ' tree.
        Dim l_Folder As String = Path.GetFileName(NewFolder("served"))
        Serve(l_Folder & "/a.txt", "a", Now.AddDays(-1))
        Dim l_Local As String = NewFolder("local")
        ' /bin/false exits non-zero, so the update stops with 99 and a.txt is not copied. With -k
        ' the same run goes on, exits 0 and copies it.
        Assert.Equal(99, RunEvveRio("-s" & l_Local, "-t" & Url(l_Folder), "-x/bin/false", "-n", "-#silent"))
        Assert.False(File.Exists(Path.Combine(l_Local, "a.txt")))
        Assert.Equal(0, RunEvveRio("-s" & l_Local, "-t" & Url(l_Folder), "-x/bin/false", "-n", "-k", "-#silent"))
        Assert.True(File.Exists(Path.Combine(l_Local, "a.txt")))
    End Sub

    <Fact>
    Public Sub ExistingProgramGivenWithRIsStartedAfterTheRun()
        Dim l_Dir As String = NewFolder("run")
        Dim l_Script As String = Path.Combine(l_Dir, "prog.sh")
        ' The script writes a marker file, so the test can see that the program was started after
        ' the run.
        File.WriteAllText(l_Script, "#!/bin/sh" & vbLf & "echo gestartet > """ & l_Dir & "/marker""" & vbLf)
        Process.Start("chmod", "+x " & l_Script).WaitForExit()
        Assert.Equal(0, RunEvveRio("-s" & NewFolder("local"), "-t" & Url("TORTERIOApps/Statik"), "-r" & l_Script, "-#silent"))
        ' The script runs on its own after EvveRio exits, so this polls up to 50 times at 100 ms.
        For i As Integer = 1 To 50
            If File.Exists(Path.Combine(l_Dir, "marker")) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(Path.Combine(l_Dir, "marker")))
    End Sub

    <Fact>
    Public Sub WaitWindowWaitsUntilTheProcessEndsOrItsCancel()
        ' a process of a name of its own, as start-cad.sh makes them
        Dim l_Exe As String = Path.Combine(NewFolder("wait"), "evwait")
        ' A copy of sleep under a name of its own, so looking up processes by that name finds only
        ' this one.
        File.Copy("/bin/sleep", l_Exe)
        Process.Start("chmod", "+x " & l_Exe).WaitForExit()
        Dim l_Result As Boolean = True
        Using l_Proc As Process = Process.Start(l_Exe, "60")
            Dim l_Desc As String = ""
            ' the wait loop runs on DoEvents: its cancel is pressed from outside, as a user would
            Dim l_User As New Threading.Thread(
                Sub()
                    ' Polls up to ten seconds for a visible wait window and reads its label.
                    ' Cancel is clicked through BeginInvoke because the window belongs to the UI
                    ' thread.
                    For i As Integer = 1 To 100
                        Threading.Thread.Sleep(100)
                        Dim l_Wait As F_Wait = Application.OpenForms.OfType(Of F_Wait).FirstOrDefault
                        If l_Wait IsNot Nothing AndAlso l_Wait.Visible Then
                            l_Desc = l_Wait.lbl_WaitDesc.Text
                            l_Wait.BeginInvoke(New MethodInvoker(Sub() l_Wait.cmd_Cancel.PerformClick()))
                            Exit For
                        End If
                    Next
                End Sub)
            l_User.Start()
            Dim l_Open As Integer = -1
            RunUI(Sub()
                      ' Cancel makes the wait return False. The count taken right after shows that
                      ' the wait window was closed.
                      l_Result = WaitForProcesses2End("evwait")
                      l_Open = Application.OpenForms.OfType(Of F_Wait).Count
                  End Sub)
            If l_Proc.HasExited = False Then l_Proc.Kill()
            Assert.False(l_Result)
            Assert.Equal(0, l_Open)
            Assert.StartsWith("Bitte beenden Sie evwait.", l_Desc)
        End Using
        ' A process that ends by itself after one second makes the wait return True without any
        ' user action.
        Using l_Proc As Process = Process.Start(l_Exe, "1")
            RunUI(Sub() l_Result = WaitForProcesses2End("evwait"))
            Assert.True(l_Result)
            Assert.True(l_Proc.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub RunningActiveXAppIsAskedToCloseAndTheUpdateGoesOnOnceItIsButNotAfterCancel()
        ' The ID before the run. Only messages after it count for the error check.
        Dim l_From As Integer = MessagesLastID(MsgTypes.Alle)
        Dim l_Messages As New List(Of String)
        Dim l_Result As Boolean
        Using l_Acad As Process = StartCad("acad", "24.1s (x64)")
            Try
                ' Answering the close request with Cancel makes the wait return False.
                RunUI(Sub() l_Result = WaitForActiveX2End("Autocad.Application"), Function(form) AnswerMessage(form, "Bitte beenden Sie", DialogResult.Cancel))
            Finally
                l_Acad.Kill()
            End Try
        End Using
        Assert.False(l_Result)
        l_From = MessagesLastID(MsgTypes.Alle)
        Using l_Acad As Process = StartCad("acad", "24.1s (x64)")
            RunUI(Sub() l_Result = WaitForActiveX2End("Autocad.Application"),
                  Function(form)
                      If MessageText(form) Is Nothing Then Return False
                      If l_Acad.HasExited = False Then l_Acad.Kill()
                      l_Acad.WaitForExit()
                      form.DialogResult = DialogResult.OK
                      Return True
                  End Function, l_Messages)
        End Using
        Assert.True(l_Result)
        ' Exactly one message is shown for the whole wait.
        Assert.Equal({"Bitte beenden Sie Autocad.Application" & vbCrLf & "und bestaetigen Sie danach mit OK"}, l_Messages)
        Assert.False(MessagesErrOccured(l_From))
    End Sub

    <Fact>
    Public Sub MessageIdsRiseAndFromIdCutsOffWhatCameBefore()
        ' A non-critical message does not count as an error. IDs rise by one for each message,
        ' whatever its type.
        Dim l_From As Integer = MessagesLastID(MsgTypes.Alle)
        MessageAdd("Hinweis", "Test", Nothing, MsgTypes.IsError_NonCritical)
        Assert.False(MessagesErrOccured(l_From))
        Assert.Equal(l_From + 1, MessagesLastID(MsgTypes.IsError_NonCritical))
        MessageAdd2("Fehler", New IOException("Platte voll"), MsgTypes.IsError_Critical, False, Nothing)
        Dim l_Critical As Integer = MessagesLastID(MsgTypes.IsError_Critical)
        Assert.Equal(l_From + 2, l_Critical)
        Assert.True(MessagesErrOccured(l_From))
        ' Only messages after the given ID count: the critical message's own ID yields False.
        Assert.False(MessagesErrOccured(l_Critical))

        Dim l_File As String = Path.Combine(NewFolder("export"), "m.xml")
        ' Starting from l_From + 1, which is the note's own ID, leaves the note out and keeps the
        ' error at l_From + 2. The export's start ID is therefore exclusive too.
        exportMessages(l_File, MsgTypes.Alle, False, True, l_From + 1)
        Dim l_Xml As String = File.ReadAllText(l_File)
        Assert.DoesNotContain("Hinweis", l_Xml)
        Assert.Contains("<Text>Fehler</Text>", l_Xml)
        Assert.Contains("Platte voll", l_Xml)
    End Sub

End Class
