Imports EvveRio

Public Class WindowsTests

    <Fact>
    Public Sub EachProgramsWindowsOpenLaidOutFromTheirResources()
        RunUI(
            Sub()
                Dim l_Main As New BelneVik.fMain
                l_Main.Show()
                Assert.Equal("Muster CAD Service - App-Installer", l_Main.Text)
                Assert.Equal({"App", "ID", "Version", "Lizenzen", "Update", "CAD-Install", "www"}, l_Main.dgApps.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray)
                ' Only buttons placed directly on the form are checked, not those inside
                ' containers.
                For Each l_Button As Button In l_Main.Controls.OfType(Of Button)()
                    Assert.NotEqual("", l_Button.Text)
                    ' The button name is passed as the failure message, so a failing run names the
                    ' button that lies outside.
                    Assert.True(l_Main.ClientRectangle.Contains(l_Button.Bounds), l_Button.Name)
                Next

                Dim l_Progress As New F_Main
                ' A list of one file should set the overall bar's Maximum to 1. With True the form
                ' shows itself and that bar.
                l_Progress.ShowDownloadInfo(New List(Of cTORTERIOFileInfo) From {New cTORTERIOFileInfo("host/a.txt", "a.txt")}, True)
                Assert.True(l_Progress.Visible AndAlso l_Progress.prgBar_All.Visible)
                Assert.Equal(1, l_Progress.prgBar_All.Maximum)

                Dim l_Message As New F_Message
                l_Message.Show()
                Assert.Equal("Nachricht verfassen", l_Message.Text)
                Assert.True(l_Message.txt_name.Visible AndAlso l_Message.txt_company.Visible AndAlso l_Message.cmd_send.Visible)
            End Sub)
    End Sub

End Class
