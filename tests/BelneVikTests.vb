Imports System.IO
Imports BelneVik

Public Class BelneVikTests

    ''' <summary>
    ''' Reads the AppName cell of each grid row in display order, so a test can compare the listed
    ''' apps as one array; an empty grid gives an empty array.
    ''' </summary>
    Private Shared Function Names(ByVal form As fMain) As String()
        Return form.dgApps.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("AppName").Value)).ToArray
    End Function

    <Fact>
    Public Sub ListsTheAppsOfTheCustomerTypedIn()
        RunUI(
            Sub()
                ' The customer name is set in the saved settings before the form is created, so
                ' the first list shown comes from that setting and not from typing.
                BelneVik.My.MySettings.Default.as_txtCustomername = "Muster GmbH"
                Dim l_Form As New fMain
                l_Form.Show()
                Assert.Equal({"App"}, Names(l_Form))
                Assert.Equal("1001", l_Form.dgApps.Rows(0).Cells("AppID").Value)

                ' Changing the name and clicking the update button reloads the grid: this customer
                ' has two apps, where the first had one.
                l_Form.txt_CustomerName.Text = "Beispiel AG"
                l_Form.cmdUpdateApps.PerformClick()
                Assert.Equal({"App", "Statik"}, Names(l_Form))

                ' A name with no apps empties the grid instead of leaving the previous customer's
                ' rows in it.
                l_Form.txt_CustomerName.Text = "Niemand"
                l_Form.cmdUpdateApps.PerformClick()
                Assert.Empty(Names(l_Form))
            End Sub)
    End Sub

    <Fact>
    Public Sub MarkButtonsTickAndClearTheirColumnInEveryRow()
        RunUI(
            Sub()
                BelneVik.My.MySettings.Default.as_txtCustomername = "Beispiel AG"
                Dim l_Form As New fMain
                l_Form.Show()
                ' Reads one checkbox column of every row as Booleans, so each button's effect on
                ' every row can be checked.
                Dim l_Column = Function(name As String) l_Form.dgApps.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells(name).Value)).ToArray
                ' The update-all button ticks only its own column; the install column stays clear
                ' until its own button is clicked.
                l_Form.cmdUpdateAll.PerformClick()
                Assert.Equal({True, True}, l_Column("colUpdate"))
                Assert.Equal({False, False}, l_Column("InstallAcad"))
                l_Form.cmdInstallAll.PerformClick()
                Assert.Equal({True, True}, l_Column("InstallAcad"))
                ' Both "none" buttons run before the check, so one assert per column shows that
                ' each cleared all rows.
                l_Form.cmdUpdateNone.PerformClick()
                l_Form.cmdInstallNone.PerformClick()
                Assert.Equal({False, False}, l_Column("colUpdate"))
                Assert.Equal({False, False}, l_Column("InstallAcad"))
            End Sub)
    End Sub

    ''' <summary>With an AutoCAD 24.1 running, ticks update and install of one app, presses install/update, answers the questions.</summary>
    Private Shared Function Install(ByVal customer As String, ByVal app As String, ByVal programPath As String) As List(Of String)
        ' Collects the text of each message box seen during the run; the caller asserts on it.
        Dim l_Messages As New List(Of String)
        ' A CAD process reporting version 24.1s (x64) runs for the whole install. Finally kills it
        ' even if RunUI throws, so a later StartCad does not have to wait for it to go away.
        Using l_Acad As Process = StartCad("acad", "24.1s (x64)")
            Try
                RunUI(
                    Sub()
                        BelneVik.My.MySettings.Default.as_txtCustomername = customer
                        BelneVik.My.MySettings.Default.as_txtProgPath = programPath
                        Dim l_Form As New fMain
                        l_Form.Show()
                        For Each l_Row As DataGridViewRow In l_Form.dgApps.Rows
                            ' Both boxes are set for every row, ticked only where the name
                            ' matches, so rows ticked before are cleared and only the one app is
                            ' processed.
                            l_Row.Cells("colUpdate").Value = (CStr(l_Row.Cells("AppName").Value) = app)
                            l_Row.Cells("InstallAcad").Value = (CStr(l_Row.Cells("AppName").Value) = app)
                        Next
                        l_Form.cmdInstallUpdate.PerformClick()
                    End Sub,
                    Function(form)
                        ' The modal download dialog is confirmed with its download button, and any
                        ' message box with OK. Any other form gets False and stays open.
                        If TypeOf form Is EvveRio.F_Main AndAlso form.Modal Then
                            CType(form, EvveRio.F_Main).cmd_doDownload.PerformClick()
                            Return True
                        End If
                        If MessageText(form) Is Nothing Then Return False
                        form.DialogResult = DialogResult.OK
                        Return True
                    End Function, l_Messages)
            Finally
                l_Acad.Kill()
            End Try
        End Using
        Return l_Messages
    End Function

    <Fact>
    Public Sub InstallUpdatesTheAppLoadsItIntoTheRunningCadAndWritesTheRegistrationFile()
        Dim l_Programs As String = NewFolder("programs")
        ' The only message expected is the request to close the CAD program, which Install answers
        ' with OK.
        Assert.Equal({"Bitte schliessen Sie Ihr CAD Programm um die Updates durchzuführen."}, Install("Muster GmbH", "App", l_Programs))
        ' The menu file name carries the CAD version, 24.1 x64 becoming 24_01_x64.
        Assert.True(File.Exists(Path.Combine(l_Programs, "App", "App_24_01_x64.cui")))
        Dim l_State As String = CadState("acad")
        ' The running CAD process writes its settings to a state file. Line endings are normalised
        ' so that the check for the folder at the end of a line works with either ending.
        Assert.Contains("SupportPath=;" & l_Programs & vbLf, l_State.Replace(vbCrLf, vbLf))
        Assert.Contains("TRUSTEDPATHS=;" & l_Programs & "\...", l_State)
        Assert.Contains("Menu=" & l_Programs & "/App\App_24_01_x64.cui", l_State)
        ' ALLUSERSPROFILE points into the tests' work folder, so exactly one registration file can
        ' be there.
        Dim l_RegFiles = Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Muster CAD Service", "00_TORTERIO_AcadInstaller"), "00_01_*.TORTERIOCod")
        Assert.Contains("Name: Muster GmbH", File.ReadAllText(Assert.Single(l_RegFiles)))
    End Sub

    <Fact>
    Public Sub InstallWithoutMenuFileForTheCadVersionSaysSo()
        Dim l_Programs As String = NewFolder("programs")
        ' the program path typed with a closing backslash
        Assert.Contains(Install("Beispiel AG", "Statik", l_Programs & "\"), Function(m) m.StartsWith("Keine passende Menudatei für ihre AutoCAD Version gefunden(Statik_24_01_x64.cui)"))
        ' The app's files are still copied when no menu file matches.
        Assert.True(File.Exists(Path.Combine(l_Programs, "Statik", "Statik.lsp")))
        Assert.DoesNotContain("Menu=", CadState("acad"))
        ' Even with the closing backslash typed, the trusted path has a single backslash before
        ' "...", and the line ends there.
        Assert.Contains("TRUSTEDPATHS=;" & l_Programs & "\..." & vbLf, CadState("acad").Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub RemoteMaintenanceStartsTheToolBesideTheProgram()
        ' The log is deleted first, so that a log left by an earlier run cannot make the test
        ' pass.
        Dim l_Log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fvw_kV3.log")
        If File.Exists(l_Log) Then File.Delete(l_Log)
        RunUI(
            Sub()
                Dim l_Form As New fMain
                l_Form.Show()
                l_Form.cmdFernwartung.PerformClick()
            End Sub)
        ' The tool may still be starting when RunUI returns, so this polls up to 100 times at 100
        ' ms, about ten seconds.
        For i As Integer = 1 To 100
            If File.Exists(l_Log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.StartsWith("started ", File.ReadAllText(l_Log))
    End Sub

End Class
