' Shows a confirmation dialog with the files an update would fetch, and reports whether the user
' chose to download. The same form also serves as a progress display: a caller sets it up with
' ShowDownloadInfo and then calls NextFile after each file. DoDownload carries the button choice
' out of the modal dialog.
Imports System
Imports System.Math
Imports System.IO.Path
Imports System.threading
Imports Microsoft.Win32


Partial Friend Class F_Main
	Inherits Form

	Public DoDownload As Boolean = False

	Public Shared Function DoAskUpdate(filelist As List(Of cTORTERIOFileInfo)) As Boolean

		' A missing or empty list returns False without showing anything.
		If filelist Is Nothing OrElse filelist.Count <= 0 Then
			Return False
		End If

		Dim frm As F_Main = New F_Main

		frm.lbl_transfermenge.Text = CStr(filelist.Count) & " Dateien"
		frm.chkLFiles.Items.Clear()
		For Each info As cTORTERIOFileInfo In filelist
			frm.chkLFiles.Items.Add(info.GetFilenameFromServerPath())
		Next

		frm.lbl_transfermenge.Visible = True
		frm.chkLFiles.Visible = True
		frm.lbl_descfortsch.Visible = True
		frm.cmd_doDownload.Visible = True
		frm.lbl_Message.Visible = False
		frm.cmdReRegister.Visible = False
		frm.cmd_OK.Visible = False
		frm.cmd_cancel.Visible = True
		frm.prgBar_All.Visible = False

		frm.ShowDialog()
		frm.Dispose()
		' DoDownload is a plain field, so it can still be read after Dispose.
		Return frm.DoDownload

	End Function

	Public Sub ShowDownloadInfo(filelist As List(Of cTORTERIOFileInfo), ShowForm As Boolean)
		lbl_transfermenge.Text = "0 von " & CStr(filelist.Count) & " Dateien heruntergeladen"

		lbl_transfermenge.Visible = True
		chkLFiles.Visible = False
		lbl_descfortsch.Visible = True
		cmd_doDownload.Visible = False
		lbl_Message.Visible = False
		cmdReRegister.Visible = False
		cmd_OK.Visible = False
		cmd_cancel.Visible = False
		prgBar_All.Visible = True
		prgBar_All.Minimum = 0
		' Maximum is the file count, so NextFile's Curcnt must stay between zero and that count or
		' setting Value throws.
		prgBar_All.Maximum = filelist.Count
		If ShowForm Then
			Me.Show()
		End If
	End Sub

	Public Sub NextFile(Curcnt As Integer, GesCnt As Integer, Filename As String)
		lbl_transfermenge.Text = CStr(Curcnt) & " von " & CStr(GesCnt) & " Dateien heruntergeladen"
		prgBar_All.Value = Curcnt
	End Sub

	Private Sub cmd_doDownload_Click(sender As Object, e As EventArgs) Handles cmd_doDownload.Click
		' Only this button sets True, so closing the window any other way leaves False.
		DoDownload = True
		Me.Close()
	End Sub


	Private Sub cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click
		Me.Close()
	End Sub

	Private Sub cmd_cancel_Click(sender As Object, e As EventArgs) Handles cmd_cancel.Click
		DoDownload = False
		Me.Close()
	End Sub

End Class
