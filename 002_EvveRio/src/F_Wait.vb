Public Class F_Wait

    ' Wird von WaitForProcesses2End nach jedem DoEvents abgefragt.
    Public UserBreak As Boolean = False

    Private Sub cmd_Cancel_Click(sender As Object, e As EventArgs) Handles cmd_Cancel.Click
        UserBreak = True
    End Sub

End Class
