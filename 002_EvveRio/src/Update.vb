Imports System.IO
Imports System.Net
Imports EvveRio.TORTERIO.TORTERIOTools

Namespace TORTERIO.RegUpdate.Update

    ''' <summary>
    ''' These settings drive Update.DoUpdate. SearchSubForlders recurses the listing, DeleteFiles
    ''' removes local files absent on the server, doExchange swaps downloads into place, AddNewFiles
    ''' fetches files missing locally, and Silent skips only the confirmation question.
    ''' </summary>
    Public Class UpdateCFG
        Public SearchSubForlders As Boolean = False
        ' URL des Serververzeichnisses
        Public ServerpathRel As String = ""
        Public ShowForm As Boolean = True
        Public RunSynchron As Boolean = True
        Public DeleteFiles As Boolean = False
        Public doExchange As Boolean = True
        Public WaitforMainExeToClose As Boolean = False
        Public AddNewFiles As Boolean = True
        Public Silent As Boolean = False
        ' alle Dateien holen, ob neuer oder nicht
        Public Force As Boolean = False
    End Class

    ''' <summary>
    ''' Gleicht einen lokalen Ordner mit einem Verzeichnis des Updateservers ab.
    ''' </summary>
    Public Class Update

        ''' <summary>
        ''' Returns True when there is nothing to do or everything succeeded. It returns False when
        ''' the user declines or any download or step fails; every failure is also logged as a
        ''' critical message.
        ''' </summary>
        Public Shared Function DoUpdate(ByVal localFolder As String, ByVal cfg As UpdateCFG) As Boolean
            Dim l_OK As Boolean = True
            Dim l_Web As WebClient = TORTERIO_RegisterWeb.GetWebClient()
            Dim l_Form As F_Main = Nothing
            Try
                Dim l_Server As String = cfg.ServerpathRel
                ' A trailing slash is needed because the folder path taken from this URL must
                ' prefix every href in the listing.
                If l_Server.EndsWith("/") = False Then l_Server &= "/"
                Dim l_Files As New List(Of cTORTERIOFileInfo)
                ReadServerFolder(l_Web, l_Server, localFolder, cfg.SearchSubForlders, l_Files)

                ' IsToLoad also fills localDate and LocalSize on each entry whose local file
                ' exists.
                Dim l_ToLoad As List(Of cTORTERIOFileInfo) = l_Files.FindAll(Function(f) IsToLoad(f, cfg))
                Dim l_ToDelete As New List(Of cTORTERIOFileInfo)
                If cfg.DeleteFiles AndAlso Directory.Exists(localFolder) Then
                    For Each l_Local As String In Directory.GetFiles(localFolder, "*", If(cfg.SearchSubForlders, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                        ' The path is split into segments and compared whole and case-sensitively.
                        ' Any file under a folder named exactly UPDATE, which is where Exchange
                        ' keeps its backups, is never deleted.
                        If l_Local.Split(Path.DirectorySeparatorChar).Contains("UPDATE") Then Continue For
                        ' A local file is kept if any listed server file maps to the same local
                        ' path, ignoring case.
                        If l_Files.Exists(Function(f) String.Equals(f.Localpath, l_Local, StringComparison.OrdinalIgnoreCase)) Then Continue For
                        l_ToDelete.Add(New cTORTERIOFileInfo("", l_Local) With {.toDelete = True})
                    Next
                End If

                ' Returns before asking or showing anything, so an up-to-date folder gives no user
                ' interaction.
                If l_ToLoad.Count = 0 AndAlso l_ToDelete.Count = 0 Then Return True
                ' The user is asked only when there are downloads. Deletions alone go ahead
                ' without a question. Declining returns False with nothing changed.
                If cfg.Silent = False AndAlso l_ToLoad.Count > 0 AndAlso F_Main.DoAskUpdate(l_ToLoad) = False Then Return False

                If cfg.ShowForm Then
                    l_Form = New F_Main
                    l_Form.ShowDownloadInfo(l_ToLoad, True)
                End If
                Dim l_Count As Integer = 0
                For Each l_File As cTORTERIOFileInfo In l_ToLoad
                    Try
                        Directory.CreateDirectory(l_File.GetLocalUpdateFolder)
                        ' The download goes to a temporary name first. With doExchange off, as in
                        ' test mode, files stay there and the originals are untouched.
                        l_Web.DownloadFile(l_File.serverpath, l_File.GettmpFilename)
                        If cfg.doExchange Then Exchange(l_File)
                    Catch ex As Exception
                        TORTERIOMessaging.MessageAdd("Fehler beim Laden von " & l_File.serverpath, "Update-->DoUpdate", ex, TORTERIOMessaging.MsgTypes.IsError_Critical)
                        ' A failed file does not stop the loop. The remaining files are still
                        ' tried, and the overall result becomes False.
                        l_OK = False
                    End Try
                    l_Count += 1
                    If l_Form IsNot Nothing Then
                        l_Form.NextFile(l_Count, l_ToLoad.Count, l_File.GetFilenameFromServerPath)
                        Application.DoEvents()
                    End If
                Next
                If cfg.doExchange Then
                    For Each l_File As cTORTERIOFileInfo In l_ToDelete
                        ' A failed delete jumps to the outer Catch, which skips the remaining
                        ' deletions.
                        File.Delete(l_File.Localpath)
                    Next
                End If
            Catch ex As Exception
                TORTERIOMessaging.MessageAdd("Fehler beim Update von " & localFolder & " aus " & cfg.ServerpathRel, "Update-->DoUpdate", ex, TORTERIOMessaging.MsgTypes.IsError_Critical)
                l_OK = False
            Finally
                ' Runs on every exit, including the early Returns, so the web client is always
                ' disposed. The form is closed only if one was created.
                If l_Form IsNot Nothing Then l_Form.Close()
                l_Web.Dispose()
            End Try
            Return l_OK
        End Function

        ''' <summary>
        ''' Liest das Verzeichnislisting (IIS-Stil, eine Zeile je Eintrag:
        ''' "20.03.2014 12:35   12345 &lt;A HREF="/pfad/name"&gt;name&lt;/A&gt;&lt;br&gt;", ein Ordner mit "&amp;lt;dir&amp;gt;").
        ''' </summary>
        Friend Shared Sub ReadServerFolder(ByVal web As WebClient, ByVal folderUrl As String, ByVal localFolder As String, ByVal subFolders As Boolean, ByVal files As List(Of cTORTERIOFileInfo))
            Dim l_Host As String = ServerNameFromAddress(folderUrl)
            Dim l_FolderPath As String = folderUrl.Substring(folderUrl.IndexOf(l_Host) + l_Host.Length)
            Dim l_Listing As String = web.DownloadString(RepWebAdr(folderUrl))

            For Each l_Line As String In l_Listing.Split(New String() {"<br>", "<BR>", vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_Pos As Integer = l_Line.IndexOf("<A HREF=""", StringComparison.OrdinalIgnoreCase)
                If l_Pos < 0 Then Continue For
                ' The offset 9 is the length of <A HREF=" ; the href is the text up to the next
                ' quote.
                Dim l_Href As String = l_Line.Substring(l_Pos + 9, l_Line.IndexOf("""", l_Pos + 9) - l_Pos - 9)
                Dim l_Meta As String = l_Line.Substring(0, l_Pos)
                ' Only the text after the last ">" before the anchor is used, dropping a leading
                ' tag such as <pre>. Splitting it on spaces gives date, time and size (or
                ' &lt;dir&gt;).
                Dim l_Parts As String() = l_Meta.Substring(l_Meta.LastIndexOf(">") + 1).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                ' "[To Parent Directory]" und alles außerhalb des Ordners überspringen
                If l_Parts.Length < 3 OrElse l_Href.StartsWith(l_FolderPath) = False Then Continue For

                Dim l_Rel As String = l_Href.Substring(l_FolderPath.Length)
                ' For example, folder path /app/ and href /app/sub/x.dll give sub/x.dll, which
                ' becomes localFolder joined with sub and x.dll. A folder href loses its trailing
                ' slash first.
                Dim l_Local As String = Path.Combine(localFolder, l_Rel.TrimEnd("/"c).Replace("/", Path.DirectorySeparatorChar))
                ' The third part of a file entry is a number, so only a directory marker contains
                ' "dir".
                If l_Parts(2).ToLower.Contains("dir") Then
                    If subFolders Then ReadServerFolder(web, l_Host & l_Href, l_Local, True, files)
                Else
                    ' The 8-character .$ISHEXT suffix is stripped from the local name only; the
                    ' download still uses the server name with the suffix.
                    If l_Local.EndsWith(".$ISHEXT") Then l_Local = l_Local.Substring(0, l_Local.Length - 8)
                    Dim l_File As New cTORTERIOFileInfo(l_Host & l_Href, l_Local)
                    l_File.Serverdate = TORTERIO_ConvertlongDate(l_Parts(0) & " " & l_Parts(1))
                    l_File.Serversize = l_Parts(2)
                    files.Add(l_File)
                End If
            Next
        End Sub

        ''' <summary>Fehlt die Datei lokal, nur mit AddNewFiles; sonst wenn der Server neuer ist oder Force.</summary>
        Friend Shared Function IsToLoad(ByVal file As cTORTERIOFileInfo, ByVal cfg As UpdateCFG) As Boolean
            If IO.File.Exists(file.Localpath) = False Then Return cfg.AddNewFiles
            file.localDate = IO.File.GetLastWriteTime(file.Localpath).ToString(TORTERIO_DATFormat)
            file.LocalSize = CStr(New FileInfo(file.Localpath).Length)
            ' Dates are compared as formatted text, not as dates. Because Exchange stamps each
            ' file with the server date, an unchanged file compares equal and is not loaded again.
            ' Size is not compared.
            Return cfg.Force OrElse file.Serverdate > file.localDate
        End Function

        ''' <summary>Alte Datei nach UPDATE\name_yyyyMMdd.ext, neue an ihren Platz, mit dem Datum des Servers.</summary>
        Friend Shared Sub Exchange(ByVal file As cTORTERIOFileInfo)
            If IO.File.Exists(file.Localpath) Then
                ' Only one backup per name and day is kept; an earlier backup from the same day is
                ' replaced.
                If IO.File.Exists(file.GetBakFilename) Then IO.File.Delete(file.GetBakFilename)
                IO.File.Move(file.Localpath, file.GetBakFilename)
            End If
            ' If this move fails, the old file is already in the backup folder and the local path
            ' is left empty.
            IO.File.Move(file.GettmpFilename, file.Localpath)
            ' Stamping the server date keeps the next IsToLoad from seeing this file as outdated.
            IO.File.SetLastWriteTime(file.Localpath, file.ServerDateAsDate)
        End Sub

    End Class

End Namespace
