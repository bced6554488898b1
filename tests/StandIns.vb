Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' What the tests share: the stand-in server of stubs/ on a free port of 127.0.0.1, serving a
''' copy of stubs/StubServer/www in a folder of the tests' own, the proxy pointed at it, and
''' runs of the programs' UI code on a thread of their own with their dialogs answered.
''' </summary>
Public Module StandIns

    Public ReadOnly Repo As String = FindRepo()
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath, "cadapps-tests-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Served As String = Path.Combine(Work, "www")
    Public ReadOnly Incoming As String = Path.Combine(Work, "incoming")
    Public ReadOnly Port As Integer = StartServer()

    Private Function FindRepo() As String
        Dim l_Dir As String = AppDomain.CurrentDomain.BaseDirectory
        While File.Exists(Path.Combine(l_Dir, "CadApps.sln")) = False
            l_Dir = Path.GetDirectoryName(l_Dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return l_Dir
    End Function

    Private Function StartServer() As Integer
        Dim l_Source As String = Path.Combine(Repo, "stubs", "StubServer", "www")
        For Each l_File As String In Directory.GetFiles(l_Source, "*", SearchOption.AllDirectories)
            Dim l_Target As String = Path.Combine(Served, l_File.Substring(l_Source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(l_Target))
            File.Copy(l_File, l_Target)
        Next
        Dim l_Free As New TcpListener(IPAddress.Loopback, 0)
        l_Free.Start()
        Dim l_Port As Integer = CType(l_Free.LocalEndpoint, IPEndPoint).Port
        l_Free.Stop()
        Dim l_Args As String() = {"--port", CStr(l_Port), "--root", Served, "--data", Path.Combine(Repo, "stubs", "StubServer", "customers.txt"), "--incoming", Incoming}
        Dim l_Thread As New Thread(Sub() StubServer.StubServer.Main(l_Args)) With {.IsBackground = True}
        l_Thread.Start()
        For i As Integer = 1 To 50
            Try
                Using l_Probe As New TcpClient("127.0.0.1", l_Port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & l_Port)
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Path.Combine(Work, "allusers"))
        Return l_Port
    End Function

    Public Function NewFolder(ByVal name As String) As String
        Dim l_Dir As String = Path.Combine(Work, name & "-" & Guid.NewGuid.ToString("N").Substring(0, 6))
        Directory.CreateDirectory(l_Dir)
        Return l_Dir
    End Function

    ''' <summary>A served file with the given content and last write time.</summary>
    Public Sub Serve(ByVal relPath As String, ByVal content As String, ByVal changed As Date)
        Dim l_File As String = Path.Combine(Served, relPath.Replace("/", Path.DirectorySeparatorChar))
        Directory.CreateDirectory(Path.GetDirectoryName(l_File))
        File.WriteAllText(l_File, content)
        File.SetLastWriteTime(l_File, changed)
    End Sub

    ''' <summary>
    ''' Runs the action on a UI thread of its own. While it runs, every visible form is handed to
    ''' answer a few times a second; answer closes or fills it and returns True when it did.
    ''' The texts of the message boxes seen are kept in messages.
    ''' </summary>
    Public Sub RunUI(ByVal action As Action, Optional ByVal answer As Func(Of Form, Boolean) = Nothing, Optional ByVal messages As List(Of String) = Nothing)
        Dim l_Error As Exception = Nothing
        Dim l_Thread As New Thread(
            Sub()
                Dim l_Timer As New System.Windows.Forms.Timer With {.Interval = 300}
                Dim l_Answering As New HashSet(Of Form)
                AddHandler l_Timer.Tick,
                    Sub()
                        For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToArray
                            If l_Form.Visible = False Then Continue For
                            Dim l_Text As String = MessageText(l_Form)
                            If l_Text IsNot Nothing AndAlso messages IsNot Nothing AndAlso messages.Contains(l_Text) = False Then messages.Add(l_Text)
                            ' a dialog is answered outside the tick, so that a dialog which the answer opens is answered too
                            Dim l_Answered As Form = l_Form
                            If answer IsNot Nothing AndAlso l_Form.Modal = False Then
                                answer(l_Form)
                            ElseIf answer IsNot Nothing AndAlso l_Answering.Add(l_Answered) Then
                                l_Form.BeginInvoke(New MethodInvoker(
                                    Sub()
                                        Try
                                            If l_Answered.Visible Then answer(l_Answered)
                                        Finally
                                            l_Answering.Remove(l_Answered)
                                        End Try
                                    End Sub))
                            End If
                        Next
                    End Sub
                l_Timer.Start()
                Try
                    action()
                Catch ex As Exception
                    l_Error = ex
                Finally
                    l_Timer.Dispose()
                    For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToArray
                        l_Form.Close()
                    Next
                End Try
            End Sub)
        l_Thread.SetApartmentState(ApartmentState.STA)
        l_Thread.Start()
        l_Thread.Join()
        If l_Error IsNot Nothing Then Throw New Exception("UI run failed", l_Error)
    End Sub

    ''' <summary>The text of a message box (MsgBox), Nothing for any other form.</summary>
    Public Function MessageText(ByVal form As Form) As String
        Dim l_Field = form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(l_Field Is Nothing, Nothing, CStr(l_Field.GetValue(form)))
    End Function

    ''' <summary>Answers a message box whose text holds part with result.</summary>
    Public Function AnswerMessage(ByVal form As Form, ByVal part As String, ByVal result As DialogResult) As Boolean
        If MessageText(form)?.Contains(part) Then
            form.DialogResult = result
            Return True
        End If
        Return False
    End Function

    ''' <summary>Starts the CAD stand-in (stubs/start-cad.sh): a process of that name that reports version.</summary>
    Public Function StartCad(ByVal name As String, ByVal version As String) As Process
        ' one of an earlier test may still be going away
        For i As Integer = 1 To 50
            If Process.GetProcessesByName(name).Length = 0 Then Exit For
            Thread.Sleep(100)
        Next
        Dim l_Start As New ProcessStartInfo("sh", """" & Path.Combine(Repo, "stubs", "start-cad.sh") & """ " & name & " """ & version & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using l_Script As Process = Process.Start(l_Start)
            Dim l_Pid As Integer = CInt(l_Script.StandardOutput.ReadLine())
            l_Script.WaitForExit()
            ' listed under its name once the copy is running
            For i As Integer = 1 To 50
                If Process.GetProcessesByName(name).Length > 0 Then Exit For
                Thread.Sleep(100)
            Next
            Return Process.GetProcessById(l_Pid)
        End Using
    End Function

    Public Function CadState(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Path.GetTempPath, name & ".cadstate"))
    End Function

    ''' <summary>Runs the built EvveRio.exe with switches, as its users do, and returns its exit code.</summary>
    Public Function RunEvveRio(ByVal ParamArray switches As String()) As Integer
        Dim l_Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EvveRio.exe") & """ " & String.Join(" ", switches)) With {.UseShellExecute = False}
        l_Start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & Port
        l_Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using l_Run As Process = Process.Start(l_Start)
            If l_Run.WaitForExit(60000) = False Then l_Run.Kill()
            Return l_Run.ExitCode
        End Using
    End Function

    Public Function Url(ByVal relPath As String) As String
        Return "http://update.vendor.example/" & relPath
    End Function

End Module
