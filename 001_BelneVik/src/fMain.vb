Imports System.IO
Imports System.Management
Imports Microsoft.Win32
Public Class fMain


    ''' <summary>
    ''' Loading the form runs the same fetch as the refresh button, so the grid is filled from the
    ''' web service before the user can act; the handler ignores its sender and event arguments,
    ''' which is why Nothing is passed for both.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        cmdUpdateApps_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs in two phases: it first updates the files of every row whose update box is ticked, then
    ''' loads the menus into one running AutoCAD or BricsCAD for every row whose install box is
    ''' ticked, and finally writes the registration file. Any exception in either phase ends the
    ''' whole sequence with a single message box.
    ''' </summary>
    Private Sub cmdInstallUpdate_Click(sender As Object, e As System.EventArgs) Handles cmdInstallUpdate.Click
        Try
            Dim CountUpdates As Integer = 0

            ' The checkbox value is used as a Boolean through late binding, so an unticked cell
            ' holding Nothing counts as False.
            For Each row As DataGridViewRow In dgApps.Rows
                If row.Cells("colupdate").Value Then
                    CountUpdates += 1
                End If
            Next
            Dim Apps As New Collections.Generic.List(Of Process)

            ' Processes are only scanned when at least one update is selected; with zero
            ' selections the list stays empty and no notice appears.
            If CountUpdates > 0 Then
                For Each p As Process In Process.GetProcesses
                    If p.ProcessName.ToLower = "acad" Then
                        Apps.Add(p)
                    End If
                Next
            End If


            ' This notice only informs the user; execution continues into the update loop whether
            ' or not AutoCAD is still open.
            If Apps.Count > 0 Then
                MsgBox("Bitte schliessen Sie Ihr CAD Programm um die Updates durchzuführen.")
            End If

            If CountUpdates > 0 Then
                For Each row As DataGridViewRow In dgApps.Rows

                    If row.Cells("colupdate").Value Then
                        ' Each grid row is bound to an element of the ApplicationInfo array
                        ' assigned in cmdUpdateApps_Click, so DataBoundItem gives back that
                        ' element.
                        Dim AppInfo As WebRegister.ApplicationInfo = row.DataBoundItem
                        UpdateApplication(txt_ProgramPath.Text, AppInfo)
                    End If
                Next
            End If

            ' The install phase runs whenever the grid has any row at all, independent of how many
            ' updates were selected above.
            Dim dgCount As Integer = 0
            For Each row As DataGridViewRow In dgApps.Rows
                dgCount += 1
            Next

            If dgCount > 0 Then
                Dim restart As Boolean = True
                ' Repeats until an install finishes or the user cancels a prompt. AutoCAD is tried
                ' before BricsCAD, so with one instance of each running, only AutoCAD gets the
                ' menus.
                Do While restart
                    Apps = New Collections.Generic.List(Of Process)

                    For Each p As Process In Process.GetProcesses
                        If p.ProcessName.ToLower = "acad" Then
                            Apps.Add(p)
                        End If
                    Next

                    If Apps.Count = 1 Then
                        ' GetObject with an empty path attaches to the already running COM
                        ' instance instead of starting a new one, so it needs exactly one running
                        ' process to be sure which instance it gets.
                        Dim AcadInstance As Object = GetObject(, "Autocad.Application")
                        For Each row As DataGridViewRow In dgApps.Rows
                            If row.Cells("InstallAcad").Value Then
                                LoadApp_Acad(AcadInstance, row.DataBoundItem, txt_ProgramPath.Text)
                            End If
                        Next
                        restart = False
                    ElseIf Apps.Count > 1 Then
                        If MsgBox("Zur Installation darf nur eine AutoCAD-Instanz laufen", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                            restart = False
                        End If
                    End If

                    ' Apps is replaced by the BricsCAD process list here. After this block, the
                    ' zero check below therefore reflects BricsCAD whenever the AutoCAD branch did
                    ' not finish the loop.
                    If restart Then
                        Apps = New Collections.Generic.List(Of Process)

                        For Each p As Process In Process.GetProcesses
                            If p.ProcessName.ToLower = "bricscad" Then
                                Apps.Add(p)
                            End If
                        Next

                        If Apps.Count = 1 Then
                            Dim AcadInstance As Object = GetObject(, "BricscadApp.AcadApplication")
                            For Each row As DataGridViewRow In dgApps.Rows
                                If row.Cells("InstallAcad").Value Then
                                    LoadApp_Brics(AcadInstance, row.DataBoundItem, txt_ProgramPath.Text)
                                End If
                            Next
                            restart = False
                        ElseIf Apps.Count > 1 Then
                            If MsgBox("Zur Installation darf nur eine BricsCAD-Instanz laufen", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                                restart = False
                            End If
                        End If
                    End If

                    ' Reached with Apps holding AutoCAD processes only when the AutoCAD branch
                    ' succeeded, and then the count is 1. Otherwise an empty BricsCAD list asks
                    ' the user to start a CAD program, and OK repeats the whole detection.
                    If Apps.Count = 0 Then
                        If MsgBox("Bitte starten Sie Ihr CAD Programm mit dem gewünschten Profil", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                            restart = False
                        End If
                    End If

                Loop
                ' The registration file is written after the loop, whichever way it ended,
                ' including after a cancel.
                TORTERIO_WriteFakeRegFile(txt_CustomerName.Text)

            End If
        Catch ex As Exception
            MsgBox("Fehler beim Update/Installation (" & ex.Message & ")")
        End Try

    End Sub
    ''' <summary>
    ''' Adds the folder to the CAD support path and to the TRUSTEDPATHS system variable unless it is
    ''' already present, so running the install twice does not create duplicate entries.
    ''' </summary>
    Private Sub InsertSupportpath(TORTERIOPath As String, AcadApp As Object)
        Try
            Dim SupportDeclarationStr As String = AcadApp.Preferences.Files.SupportPath
            ' The support path is a semicolon-separated list. Entries are compared whole and
            ' case-insensitively, so "C:\Tools" matches "c:\tools" but not "C:\Tools2".
            Dim sarr() As String = SupportDeclarationStr.Split(";")
            Dim contained As Boolean = False
            For Each support As String In sarr
                If support.ToLower = TORTERIOPath.ToLower Then
                    contained = True
                    Exit For
                End If
            Next

            If contained = False Then
                SupportDeclarationStr += ";" & TORTERIOPath
                AcadApp.Preferences.Files.SupportPath = SupportDeclarationStr
            End If

            ' Documents(0) requires at least one open drawing; with none, the access throws and
            ' the catch below shows the error.
            Dim TrustedPaths As String = AcadApp.Documents(0).GetVariable("TRUSTEDPATHS")
            Dim s As String

            ' Removes surrounding spaces and any trailing backslash, then appends "\...", which in
            ' TRUSTEDPATHS also trusts every subfolder. For example, " D:\Apps\ " becomes
            ' "D:\Apps\...".
            s = TORTERIOPath.Trim.TrimEnd("\"c) & "\...".Replace("\\", "\")
            ' Putting semicolons around both strings makes the test match only whole entries,
            ' including the first and the last one. The empty Then branch means nothing is written
            ' when the entry already exists.
            If (";" & TrustedPaths & ";").ToUpper.Contains((";" & s & ";").ToUpper) Then

            Else
                s = TrustedPaths + ";" + s
                AcadApp.Documents(0).SetVariable("TRUSTEDPATHS", s)
            End If


        Catch ex As Exception
            MsgBox("Fehler beim eintragen des Supportpfades(" + ex.Message + ")")
        End Try
    End Sub
    ''' <summary>
    ''' Registers the folder paths, then picks the menu file whose name encodes the CAD version and
    ''' loads it. A plain .cui file is tried first and a .cuix file second.
    ''' </summary>
    Private Sub LoadApp_Acad(acadapp As Object, App As WebRegister.ApplicationInfo, TORTERIOPath As String)
        Try

            InsertSupportpath(TORTERIOPath, acadapp)
            ' Keeps the text before the first space and removes every "s". For example, a Version
            ' of "24.1s (x)" gives "24.1", so vara is 24 and varb is 1; a version without a dot
            ' makes varsarr(1) throw.
            Dim varstring As String = acadapp.Version.Split(" ")(0).Replace("s", "")
            Dim varsarr() As String = varstring.Split(".")
            Dim vara As Integer = varsarr(0)
            Dim varb As Integer = varsarr(1)


            Dim plattform As String = "x64"

            ' With AppName "Tool" and version 24.1 this gives "Tool_24_01_x64.cui", looked up in
            ' the subfolder TORTERIOPath\Tool.
            Dim sIntelliCadMenuFile As String = App.AppName & "_" & (vara).ToString("00") & "_" & (varb).ToString("00") & "_" & plattform & ".cui"

            Dim IntelliCadMenuFile As String = Path.Combine(TORTERIOPath, App.AppName & "\" & sIntelliCadMenuFile)

            If (File.Exists(IntelliCadMenuFile)) Then
                acadapp.MenuGroups.Load(IntelliCadMenuFile)

            Else
                ' The fallback name is the same file name with an "x" appended, giving ".cuix". A
                ' load error for this file is swallowed without any message.
                Dim IntelliCadMenuFileX As String = Path.Combine(TORTERIOPath, App.AppName & "\" & sIntelliCadMenuFile & "x")
                If File.Exists(IntelliCadMenuFileX) Then
                    Try
                        acadapp.MenuGroups.Load(IntelliCadMenuFileX)
                    Catch ex As Exception
                    End Try
                Else
                    MsgBox("Keine passende Menudatei für ihre AutoCAD Version gefunden(" & sIntelliCadMenuFile & ")" & vbCrLf & "Wenden Sie sich bitte an Muster CAD Service" & vbCrLf & "hotline@support.example")
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden der CUI Datei (" & ex.Message & ")")
        End Try

    End Sub
    ''' <summary>
    ''' Works like LoadApp_Acad, except that it takes a BricsCAD COM instance and expects "_BC_" in
    ''' the menu file name, for example "Tool_BC_24_01_x64.cui".
    ''' </summary>
    Private Sub LoadApp_Brics(acadapp As Object, App As WebRegister.ApplicationInfo, TORTERIOPath As String)
        Try

            InsertSupportpath(TORTERIOPath, acadapp)
            Dim varstring As String = acadapp.Version.Split(" ")(0).Replace("s", "")
            Dim varsarr() As String = varstring.Split(".")
            Dim vara As Integer = varsarr(0)
            Dim varb As Integer = varsarr(1)


            Dim plattform As String = "x64"

            Dim sIntelliCadMenuFile As String = App.AppName & "_BC_" & (vara).ToString("00") & "_" & (varb).ToString("00") & "_" & plattform & ".cui"

            Dim IntelliCadMenuFile As String = Path.Combine(TORTERIOPath, App.AppName & "\" & sIntelliCadMenuFile)

            If (File.Exists(IntelliCadMenuFile)) Then
                acadapp.MenuGroups.Load(IntelliCadMenuFile)

            Else
                Dim IntelliCadMenuFileX As String = Path.Combine(TORTERIOPath, App.AppName & "\" & sIntelliCadMenuFile & "x")
                If File.Exists(IntelliCadMenuFileX) Then
                    Try
                        acadapp.MenuGroups.Load(IntelliCadMenuFileX)
                    Catch ex As Exception
                    End Try
                Else
                    MsgBox("Keine passende Menudatei für ihre BricsCAD Version gefunden(" & sIntelliCadMenuFile & ")" & vbCrLf & "Wenden Sie sich bitte an Muster CAD Service" & vbCrLf & "hotline@support.example")
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden der CUI Datei (" & ex.Message & ")")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the user settings, then asks the registration web service for the applications of the
    ''' customer name entered and binds the result to the grid, replacing the previous rows.
    ''' </summary>
    Private Sub cmdUpdateApps_Click(sender As Object, e As System.EventArgs) Handles cmdUpdateApps.Click
        My.Settings.Save()
        ' With auto-generation off, only the columns defined on the grid are shown; their bound
        ' properties must match ApplicationInfo members.
        dgApps.AutoGenerateColumns = False
        Dim reg As New WebRegister.Reg
        ' The web service call uses the Windows logon credentials, both for the server and for the
        ' system default proxy.
        reg.Credentials = System.Net.CredentialCache.DefaultCredentials
        reg.Proxy = System.Net.WebRequest.DefaultWebProxy
        reg.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
        ' This is a process-wide switch that turns off the HTTP 100-Continue handshake for every
        ' later request, including the download in cmdFernwartung_Click.
        System.Net.ServicePointManager.Expect100Continue = False

        Dim Apps As WebRegister.ApplicationInfo() = reg.GetApps(txt_CustomerName.Text)
        dgApps.DataSource = Apps

    End Sub
    ''' <summary>
    ''' Runs one update for each entry of the semicolon-separated AppFolders. Every entry writes
    ''' into the same local folder, base\AppName. For example, AppFolders "a;b" gives two updates
    ''' from UpdatePath_Prae/a and UpdatePath_Prae/b.
    ''' </summary>
    Private Sub UpdateApplication(TORTERIOAcadAppsBasePath As String, App As WebRegister.ApplicationInfo)
        ' An empty AppFolders still splits into one empty entry, so one update runs against
        ' UpdatePath_Prae followed by "/".
        Dim AppFolders() As String = App.AppFolders.Split(";")

        For Each AppFolder As String In AppFolders
            TORTERIO.RegUpdate.Update.Update.DoUpdate(Path.Combine(TORTERIOAcadAppsBasePath, App.AppName), GetUpdateConfig(My.Settings.UpdatePath_Prae & "/" & AppFolder))
        Next
    End Sub

    Private Sub dgApps_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgApps.CellContentClick

    End Sub
    ''' <summary>
    ''' Builds the option set passed to DoUpdate for one remote folder. Only silent varies, and
    ''' UpdateApplication uses its default of False.
    ''' </summary>
    Private Function GetUpdateConfig(remotePath As String, Optional ByVal silent As Boolean = False) As TORTERIO.RegUpdate.Update.UpdateCFG

        Dim UpdateCFG As New TORTERIO.RegUpdate.Update.UpdateCFG
        UpdateCFG.SearchSubForlders = True
        UpdateCFG.ServerpathRel = remotePath
        UpdateCFG.ShowForm = True
        UpdateCFG.RunSynchron = True
        UpdateCFG.DeleteFiles = True
        UpdateCFG.doExchange = True
        UpdateCFG.WaitforMainExeToClose = False
        UpdateCFG.AddNewFiles = True
        UpdateCFG.Silent = silent
        Return UpdateCFG
    End Function

    ''' <summary>
    ''' Ticks the update box on every row. The four select/deselect buttons differ only in the
    ''' column they set and the value they write.
    ''' </summary>
    Private Sub cmdUpdateAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdateAll.Click
        If dgApps.Rows IsNot Nothing AndAlso dgApps.Rows.Count > 0 Then
            For Each row As Windows.Forms.DataGridViewRow In dgApps.Rows
                row.Cells.Item("colupdate").Value = True
            Next
        End If

    End Sub

    Private Sub cmdUpdateNone_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdateNone.Click
        If dgApps.Rows IsNot Nothing AndAlso dgApps.Rows.Count > 0 Then
            For Each row As Windows.Forms.DataGridViewRow In dgApps.Rows
                row.Cells.Item("colupdate").Value = False
            Next
        End If

    End Sub

    Private Sub cmdInstallAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdInstallAll.Click
        If dgApps.Rows IsNot Nothing AndAlso dgApps.Rows.Count > 0 Then
            For Each row As Windows.Forms.DataGridViewRow In dgApps.Rows
                row.Cells.Item("InstallAcad").Value = True
            Next
        End If
    End Sub

    Private Sub cmdInstallNone_Click(sender As System.Object, e As System.EventArgs) Handles cmdInstallNone.Click
        If dgApps.Rows IsNot Nothing AndAlso dgApps.Rows.Count > 0 Then
            For Each row As Windows.Forms.DataGridViewRow In dgApps.Rows
                row.Cells.Item("InstallAcad").Value = False
            Next
        End If

    End Sub
    ''' <summary>
    ''' Writes a plain-text record with a fixed application number, a fixed version and the given
    ''' name. The file name includes the disk signature, and any failure is swallowed silently.
    ''' </summary>
    Public Sub TORTERIO_WriteFakeRegFile(RegName As String)
        Try

            Dim AppNumber As String = "00"
            Dim str_version As String = "01"
            Dim strProtection As String = ""
            Dim stringWrite As String = ""
            stringWrite &= "Applicationnumber: " & AppNumber & vbCrLf
            ' Pads on the left to four characters, so "01" is written as "  01".
            stringWrite &= "Version: " & Strings.Right("    " & str_version, 4) & vbCrLf
            stringWrite &= "Ablaufdatum: " & "" & vbCrLf
            stringWrite &= "Schutz: " & strProtection & vbCrLf
            stringWrite &= "Name: " & RegName & vbCrLf

            Dim RegString As String = stringWrite

            Dim RegFileContent As String = stringWrite


            ' Dots are removed from the whole name. With an empty disk signature the name becomes
            ' "00_01_.TORTERIOCod".
            Dim Regfile As String = Replace(AppNumber & "_" & str_version & "_" & GetHDDSerial(), ".", "") & ".TORTERIOCod"

            ' The folder sits under the all-users profile directory, in a subfolder whose name is
            ' prefixed with the application number.
            Regfile = Path.Combine(Path.Combine(System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Muster CAD Service\" & AppNumber & "_TORTERIO_AcadInstaller") & "\", Regfile)


            If Directory.Exists(System.IO.Path.GetDirectoryName(Regfile)) Then
            Else
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Regfile))

            End If

            Try
                File.WriteAllText(Regfile, RegFileContent)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses a WMI query to return the Signature of the disk whose DeviceID is PHYSICALDRIVE0.
    ''' Errors on single drives are skipped, and an empty string is returned when no such drive is
    ''' read successfully.
    ''' </summary>
    Public Function GetHDDSerial() As String
        Dim mosHD As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        Dim ret As String
        ret = "HDD"
        For Each [moD] As ManagementObject In mosHD.Get
            Try
                Dim strtmp As String = [moD].Item("DeviceID").ToString
                If strtmp = "\\.\PHYSICALDRIVE0" Then
                    ret = [moD].Item("Signature").ToString
                    Return ret

                End If
            Catch ex As Exception

            End Try

        Next
        ret = ""
        Return ret
    End Function

    ''' <summary>
    ''' DebuggerHidden keeps the debugger from stepping into this method. It returns the operating
    ''' system serial number of the first WMI result, or an empty string after showing a message on
    ''' failure.
    ''' </summary>
    <System.Diagnostics.DebuggerHidden()> _
    Public Function GetWindowsID() As String

        Dim strWinID As String = ""
        Try

            Dim moHDSearch As ManagementObjectSearcher
            Dim moItem As ManagementObject
            Dim moHDCollection As ManagementObjectCollection
            moHDSearch = New ManagementObjectSearcher("Select * From Win32_OperatingSystem")
            moHDCollection = moHDSearch.Get()
            For Each moItem In moHDCollection
                strWinID = moItem("Serialnumber")
                Exit For
            Next
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der Windows-ID" & vbCrLf & vbCrLf & ex.Message)
        End Try
        Return strWinID

    End Function
    ''' <summary>
    ''' Returns 1 when the first disk enumeration entry in the registry contains "DISKVMWARE" or
    ''' "VIRTUAL" in any letter case, and 0 otherwise.
    ''' </summary>
    Function CheckVmWare() As Integer
        Try
            Dim RegStrVmWare As String
            ' The default argument is an unassigned variable, so a missing value yields Nothing
            ' and the ToUpper call below throws.
            Dim RegVM As String = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\System\CurrentControlSet\Services\Disk\Enum", "0", RegStrVmWare)

            If RegVM.ToUpper.Contains("DISKVMWARE") OrElse RegVM.ToUpper.Contains("VIRTUAL") Then
                CheckVmWare = 1
            Else
                CheckVmWare = 0
            End If
        Catch ex As Exception
            ' Any failure, including a missing registry value, gives 2, so callers can tell
            ' "unknown" apart from 0 and 1.
            CheckVmWare = 2
        End Try

    End Function


    ''' <summary>
    ''' Opens the support mail address in the system's default mail handler.
    ''' </summary>
    Private Sub cmdOpenMail_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenMail.Click
        Process.Start("mailto:hotline@support.example")
    End Sub

    ''' <summary>
    ''' Starts the remote-support program from the application folder. If it is not there, it is
    ''' first downloaded into that folder, which fails with a message when the folder is not
    ''' writable.
    ''' </summary>
    Private Sub cmdFernwartung_Click(sender As System.Object, e As System.EventArgs) Handles cmdFernwartung.Click
        Try
            Dim PathFernwartung As String = Path.Combine(My.Application.Info.DirectoryPath, "fvw_kV3.exe")

            If File.Exists(PathFernwartung) Then
                Process.Start(PathFernwartung)
            Else
                Dim wbClient As New System.Net.WebClient

                wbClient.Credentials = System.Net.CredentialCache.DefaultCredentials
                wbClient.Proxy = System.Net.WebRequest.DefaultWebProxy
                wbClient.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                System.Net.ServicePointManager.Expect100Continue = False
                ' Uses the same credentials and proxy settings as the web service call, and
                ' overwrites nothing, because this branch runs only when the file is absent.
                wbClient.DownloadFile("https://www.support.example/download/fvw_kV3.exe", PathFernwartung)
                Process.Start(PathFernwartung)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim öffnen der Fernwartung (" & ex.Message & ")")
        End Try
    End Sub

End Class
