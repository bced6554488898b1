Imports System.IO
Imports System.Net
Imports EvveRio
Imports EvveRio.TORTERIO.RegUpdate.Update
Imports EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging

Public Class UpdateTests

    ''' <summary>
    ''' Fixed at 09:00 on the previous day, so that a file served again later with
    ''' Now.AddMinutes(-1) has a clearly later server date than the first copy.
    ''' </summary>
    Private Shared ReadOnly Yesterday As Date = Now.Date.AddDays(-1).AddHours(9)

    ''' <summary>A served folder of three files: one in a subfolder, one with a space and an umlaut.</summary>
    Private Shared Function ServedFolder() As String
        ' Only the last path segment of the new folder is kept; that name is the relative folder
        ' that the Serve and Url calls take.
        Dim l_Name As String = Path.GetFileName(NewFolder("served"))
        Serve(l_Name & "/liesmich.txt", "alt", Yesterday)
        Serve(l_Name & "/Übersicht Preise.csv", "1;2", Yesterday)
        Serve(l_Name & "/Unterordner/daten.txt", "daten", Yesterday)
        Return l_Name
    End Function

    ''' <summary>mUpdate.DoUpdate as mMain calls it; the files that its question offered are returned.</summary>
    Private Shared Function RunUpdate(ByVal local As String, ByVal folder As String, ByRef offered As String()) As Boolean
        Dim l_Result As Boolean
        Dim l_Offered As String() = {}
        ' The last argument is False, so the run is not silent and DoUpdate opens its question
        ' dialog; the callback answers the dialog, and the other positional flags match the silent
        ' calls in the second test.
        RunUI(Sub() l_Result = mUpdate.DoUpdate(local, Url(folder), False, False, False, False, False, "", False, False, True, False, "", "", False),
              Function(form)
                  ' Only a modal F_Main counts as the question; it captures the offered names
                  ' first and then clicks download. Returning False lets RunUI deal with any other
                  ' form.
                  If TypeOf form Is F_Main AndAlso form.Modal Then
                      l_Offered = CType(form, F_Main).chkLFiles.Items.Cast(Of String).ToArray
                      CType(form, F_Main).cmd_doDownload.PerformClick()
                      Return True
                  End If
                  Return False
              End Function)
        offered = l_Offered
        Return l_Result
    End Function

    <Fact>
    Public Sub UpdateFillsTheFolderThenOffersOnlyTheChangedFileAndKeepsTheOldOne()
        Dim l_Folder As String = ServedFolder()
        Dim l_Local As String = NewFolder("local")
        Dim l_Offered As String() = Nothing

        Assert.True(RunUpdate(l_Local, l_Folder, l_Offered))
        ' The names are sorted ordinally, so "daten.txt" ('d' 0x64) comes before "liesmich.txt"
        ' ('l' 0x6C), which comes before "Übersicht Preise.csv" ('Ü' 0xDC). The offered names
        ' carry no subfolder part.
        Assert.Equal({"daten.txt", "liesmich.txt", "Übersicht Preise.csv"}, l_Offered.OrderBy(Function(n) n, StringComparer.Ordinal).ToArray)
        Assert.Equal("1;2", File.ReadAllText(Path.Combine(l_Local, "Übersicht Preise.csv")))
        Assert.Equal("daten", File.ReadAllText(Path.Combine(l_Local, "Unterordner", "daten.txt")))

        ' The new content has a server date later than Yesterday, so only this file should count
        ' as changed.
        Serve(l_Folder & "/liesmich.txt", "neu", Now.AddMinutes(-1))
        Assert.True(RunUpdate(l_Local, l_Folder, l_Offered))
        Assert.Equal({"liesmich.txt"}, l_Offered)
        Assert.Equal("neu", File.ReadAllText(Path.Combine(l_Local, "liesmich.txt")))
        ' The replaced local copy is kept in UPDATE under name_yyyyMMdd.ext, stamped with today's
        ' date.
        Assert.Equal("alt", File.ReadAllText(Path.Combine(l_Local, "UPDATE", "liesmich_" & Now.ToString("yyyyMMdd") & ".txt")))

        ' Reset to Nothing so that Assert.Empty proves RunUpdate assigned a fresh empty array.
        l_Offered = Nothing
        Assert.True(RunUpdate(l_Local, l_Folder, l_Offered))
        Assert.Empty(l_Offered)
    End Sub

    <Fact>
    Public Sub TestModeOnlyDownloadsAndForceFetchesFilesThatAreCurrent()
        Dim l_Folder As String = ServedFolder()
        Dim l_Local As String = NewFolder("local")
        ' -#t -#silent
        Assert.True(mUpdate.DoUpdate(l_Local, Url(l_Folder), False, False, False, False, False, "", False, False, True, True, "", "", True))
        Assert.True(File.Exists(Path.Combine(l_Local, "UPDATE", "liesmich.txt")))
        Assert.False(File.Exists(Path.Combine(l_Local, "liesmich.txt")))
        ' -#silent, then -f -#silent
        Assert.True(mUpdate.DoUpdate(l_Local, Url(l_Folder), False, False, False, False, False, "", False, False, True, False, "", "", True))
        Assert.True(mUpdate.DoUpdate(l_Local, Url(l_Folder), False, False, False, False, True, "", False, False, True, False, "", "", True))
        Assert.Equal("alt", File.ReadAllText(Path.Combine(l_Local, "UPDATE", "liesmich_" & Now.ToString("yyyyMMdd") & ".txt")))
    End Sub

    <Fact>
    Public Sub ServerFolderThatDoesNotExistIsACriticalError()
        ' The current last message ID marks the start, so only errors logged during this call are
        ' checked.
        Dim l_From As Integer = MessagesLastID(MsgTypes.Alle)
        Assert.False(mUpdate.DoUpdate(NewFolder("local"), Url("gibtsnicht/"), False, False, False, False, False, "", False, False, True, False, "", "", True))
        Assert.True(MessagesErrOccured(l_From))
    End Sub

    <Fact>
    Public Sub ListingGivesServerPathLocalPathDateAndSize()
        Dim l_Folder As String = ServedFolder()
        ' The $ISHEXT suffix is expected to be dropped from the local name. The time 12:35:23
        ' shows in Serverdate as 20140320123500, with seconds zeroed, and the size is 5, the
        ' length of "12345".
        Serve(l_Folder & "/prog.exe.$ISHEXT", "12345", New Date(2014, 3, 20, 12, 35, 23))
        Dim l_Files As New List(Of cTORTERIOFileInfo)
        Using l_Web As WebClient = TORTERIO_RegisterWeb.GetWebClient()
            ' False leaves out subfolders, so the count is 3: liesmich.txt, the csv and prog.exe.
            Update.ReadServerFolder(l_Web, Url(l_Folder & "/"), "lokal", False, l_Files)
        End Using
        Dim l_Prog As cTORTERIOFileInfo = l_Files.Single(Function(f) f.GetFilenameFromServerPath = "prog.exe")
        Assert.Equal(Url(l_Folder & "/prog.exe.$ISHEXT"), l_Prog.serverpath, ignoreCase:=True)
        Assert.Equal(Path.Combine("lokal", "prog.exe"), l_Prog.Localpath)
        Assert.Equal("20140320123500", l_Prog.Serverdate)
        Assert.Equal("5", l_Prog.Serversize)
        Assert.Equal(Path.Combine("lokal", "Übersicht Preise.csv"), l_Files.Single(Function(f) f.GetFilenameFromServerPath.StartsWith("Ü")).Localpath)
        ' without SearchSubForlders the subfolder is left out
        Assert.Equal(3, l_Files.Count)
        Assert.Equal("update.vendor.example", ServerNameFromAddress("http://update.vendor.example"))
    End Sub

    <Fact>
    Public Sub FileIsLoadedWhenMissingOnlyWithAddNewFilesElseWhenNewerOrForced()
        Dim l_Local As String = Path.Combine(NewFolder("local"), "a.txt")
        ' Serverdate uses the yyyyMMddHHmmss form.
        Dim l_File As New cTORTERIOFileInfo("host/a.txt", l_Local) With {.Serverdate = "20240101120000"}
        ' The local file does not exist yet, so only AddNewFiles decides.
        Assert.False(Update.IsToLoad(l_File, New UpdateCFG With {.AddNewFiles = False}))
        Assert.True(Update.IsToLoad(l_File, New UpdateCFG With {.AddNewFiles = True}))
        File.WriteAllText(l_Local, "x")
        File.SetLastWriteTime(l_Local, New Date(2024, 1, 1, 12, 0, 0))
        ' The local time equals the server date, which is not newer, so the file is skipped unless
        ' Force is set.
        Assert.False(Update.IsToLoad(l_File, New UpdateCFG))
        Assert.True(Update.IsToLoad(l_File, New UpdateCFG With {.Force = True}))
        ' A local copy older than the server date is loaded without any flag.
        File.SetLastWriteTime(l_Local, New Date(2023, 12, 31))
        Assert.True(Update.IsToLoad(l_File, New UpdateCFG))
    End Sub

End Class
