Imports System.IO
Imports System.Security.Principal

Namespace ISHUAC
Module TORTERIO_UAC


    ''' <summary>
    ''' Relaunches the running executable elevated. UseShellExecute must be True for the "runas"
    ''' verb to raise the elevation prompt, and the current working directory and command-line
    ''' arguments are passed on. If the prompt is declined, Process.Start throws Win32Exception and
    ''' this instance keeps running; otherwise it exits.
    ''' </summary>
    Public Sub restartMeAsAdmin()
        'Start the process with runas to run as an admin
        Dim info = New ProcessStartInfo()
        info.UseShellExecute = True
        info.WorkingDirectory = Environment.CurrentDirectory
        info.FileName = Application.ExecutablePath
        info.Arguments = Command()
        info.Verb = "runas"
        Try
            Dim p = System.Diagnostics.Process.Start(info)
        Catch ex As System.ComponentModel.Win32Exception
            'Cancelled, we do not care
            Exit Sub
        End Try
        'QUIT the earlier one'
        Application.Exit()
    End Sub

    Public Function IsAdmin() As Boolean
        Dim identity = WindowsIdentity.GetCurrent
        Dim principal = New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    ''' <summary>
    ''' Probes write access by creating and deleting a randomly named file in localpath. Any
    ''' exception, including a missing folder or a failed delete, is reported as True (admin
    ''' needed).
    ''' </summary>
    Public Function CheckIfAdminIsNeeded(ByVal localpath As String) As Boolean
        Try
            Dim tmpFile = Path.Combine(localpath, Path.GetRandomFileName)
            File.WriteAllText(tmpFile, "test")
            File.Delete(tmpFile)
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

End Module
End Namespace
