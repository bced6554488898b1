''' <summary>
''' Shared helpers used across the program: adding or stripping a web address's scheme, formatting
''' byte counts, turning a dotted day-first date-time into a compact timestamp, blocking until named
''' ActiveX servers or processes have ended, splitting a command line and masking its "-#e" value,
''' and reading a drive's volume serial number through kernel32. HidePFXPass depends on
''' SplitCommandLineArgs to find the argument whose value it masks. The two wait functions follow
''' one pattern: split a semicolon list, loop on each entry until it is gone or the user cancels,
''' log errors through TORTERIOMessaging.MessageAdd and return False on cancel or error. RepWebAdr's
''' result depends on the m_IsExternServer flag.
''' </summary>
Module mTools

    ''' <summary>
    ''' ANSI entry point: the name buffers are passed as fixed-length strings along with their
    ''' sizes, and the serial number, maximum component length and flags come back through the ByRef
    ''' integers.
    ''' </summary>
    Declare Function GetVolumeInformation Lib "kernel32" _
    Alias "GetVolumeInformationA" _
   (ByVal lpRootPathName As String, _
     ByVal lpVolumeNameBuffer As String, _
     ByVal nVolumeNameSize As Integer, _
     ByRef lpVolumeSerialNumber As Integer, _
     ByRef lpMaximumComponentLength As Integer, _
     ByRef lpFileSystemFlags As Integer, _
     ByVal lpFileSystemNameBuffer As String, _
     ByVal nFileSystemNameSize As Integer) As Integer

    Public Function ServerNameFromAddress(adr As String) As String
        If (adr.ToUpper.StartsWith("HTTP://")) Then
            adr = adr.Substring(7)
        ElseIf (adr.ToUpper.StartsWith("HTTPS://")) Then
            adr = adr.Substring(8)
        End If

        Return adr.Split("/"c)(0)
    End Function


    ''' <summary>
    ''' Units step by powers of 1024 and Format "0.0" keeps one decimal, e.g. 1536 gives "1.5 kB"
    ''' and 500 gives "500.0 Byte"; negative values fall into the Byte branch.
    ''' </summary>
    Public Function byteToString(ByVal Bytes As Long) As String
        Dim sResult As String = ""
        Dim dbl As Double
        Dim MB As Double
        Dim GB As Double

        If Bytes < 1024 Then
            sResult = Trim(Format(Bytes, "0.0")) + " Byte"
        ElseIf Bytes >= 1024 And Bytes < 1048576 Then
            dbl = Bytes / 1024
            sResult = Trim(Format(dbl, "0.0")) + " kB"
        ElseIf Bytes >= 1048576 And Bytes < 1073741824 Then
            MB = Bytes / 1024 / 1024
            sResult = Trim(Format(MB, "0.0")) + " MB"
        ElseIf Bytes >= 1073741824 Then
            GB = Bytes / 1024 / 1024 / 1024
            sResult = Trim(Format(GB, "0.0")) + " GB"
        End If

        Return sResult
    End Function

    Public Const TORTERIO_DATFormat As String = "yyyyMMddHHmmss"
    ''' <summary>
    ''' Expects "dd.MM.yyyy HH:mm[:ss]" with whitespace between date and time; seconds default to 0,
    ''' so "20.03.2014  12:35" gives "20140320123500". Input without a time part throws to the
    ''' caller, since there is no handler here.
    ''' </summary>
    Public Function TORTERIO_ConvertlongDate(ByVal Datum As String) As String
        Datum = Trim(Datum)
        'gibt es 2 hintereinander
        While Datum.Contains("  ")
            Datum = Datum.Replace("  ", " ")
        End While
        'nun zerlege das datum
        Dim D1 As String = Datum.Split(" ")(0)
        Dim D2 As String = Datum.Split(" ")(1)

        'Convert 20.03.2014 12:35:23 --> Yyyy MM DD)
        Dim dt As New Date(D1.Split(".")(2), D1.Split(".")(1), D1.Split(".")(0), D2.Split(":")(0), D2.Split(":")(1), If(D2.Split(":").Length > 2, D2.Split(":")(2), "0"))

        Return dt.ToString(TORTERIO_DATFormat)
    End Function

    ''' <summary>
    ''' Maps German month names or month numbers to upper-case English names through a chain of
    ''' Replace calls, each of which upper-cases the running result. "JÄNNER" first becomes "JANUAR"
    ''' and is then caught by the JANUARY step, so order matters.
    ''' </summary>
    Private Function TORTERIO_GerMon2ENMon(ByVal Monat As String) As String
        Dim sResult As String
        'Jänner
        sResult = Replace(UCase(Monat), "JÄNNER", "JANUAR")
        'Jaenner
        sResult = Replace(UCase(sResult), "JANUAR", "JANUARY")
        sResult = Replace(UCase(sResult), "FEBRUAR", "FEBRUARY")
        'märz
        sResult = Replace(UCase(sResult), "MÄRZ", "MARCH")
        'märz
        sResult = Replace(UCase(sResult), "MÃ¤RZ", "MARCH")


        sResult = Replace(UCase(sResult), "APRIL", "APRIL")
        sResult = Replace(UCase(sResult), "MAI", "MAY")
        sResult = Replace(UCase(sResult), "JUNI", "JUNE")
        sResult = Replace(UCase(sResult), "JULI", "JULY")
        sResult = Replace(UCase(sResult), "AUGUST", "AUGUST")
        sResult = Replace(UCase(sResult), "SEPTEMBER", "SEPTEMBER")
        sResult = Replace(UCase(sResult), "OKTOBER", "OCTOBER")
        sResult = Replace(UCase(sResult), "NOVEMBER", "NOVEMBER")
        sResult = Replace(UCase(sResult), "DEZEMBER", "DECEMBER")
        ' Two-digit numbers are replaced before single digits, so "10" becomes "OCTOBER" and the
        ' "1" step never sees it; "3" alone becomes "MARCH".
        sResult = Replace(UCase(sResult), "01", "JANUARY")
        sResult = Replace(UCase(sResult), "02", "FEBRUARY")
        sResult = Replace(UCase(sResult), "03", "MARCH")
        sResult = Replace(UCase(sResult), "04", "APRIL")
        sResult = Replace(UCase(sResult), "05", "MAY")
        sResult = Replace(UCase(sResult), "06", "JUNE")
        sResult = Replace(UCase(sResult), "07", "JULY")
        sResult = Replace(UCase(sResult), "08", "AUGUST")
        sResult = Replace(UCase(sResult), "09", "SEPTEMBER")
        sResult = Replace(UCase(sResult), "10", "OCTOBER")
        sResult = Replace(UCase(sResult), "11", "NOVEMBER")
        sResult = Replace(UCase(sResult), "12", "DECEMBER")
        sResult = Replace(UCase(sResult), "1", "JANUARY")
        sResult = Replace(UCase(sResult), "2", "FEBRUARY")
        sResult = Replace(UCase(sResult), "3", "MARCH")
        sResult = Replace(UCase(sResult), "4", "APRIL")
        sResult = Replace(UCase(sResult), "5", "MAY")
        sResult = Replace(UCase(sResult), "6", "JUNE")
        sResult = Replace(UCase(sResult), "7", "JULY")
        sResult = Replace(UCase(sResult), "8", "AUGUST")
        sResult = Replace(UCase(sResult), "9", "SEPTEMBER")

        Return sResult
    End Function

    Public Function RepWebAdr(ByVal adr As String) As String
        If m_IsExternServer = False Then
            If Not adr.ToUpper.StartsWith("HTTP://") Then
                Return "Http://" & adr
            Else
                Return adr
            End If
        Else
            If Not adr.ToUpper.StartsWith("HTTPS://") Then
                Return "Https://" & adr
            Else
                Return adr
            End If
        End If
    End Function

    ''' <summary>
    ''' GetProcessesByName matches the process name without its ".exe" extension; with no match the
    ''' function reaches its end and returns the default False.
    ''' </summary>
    Public Function IsProcRunning(ByVal name As String) As Boolean
        Dim aProc() As Process = System.Diagnostics.Process.GetProcessesByName(name)
        If Not aProc Is Nothing AndAlso aProc.Length > 0 Then Return True
    End Function

    ''' <summary>
    ''' activexapps is a semicolon-separated list of ProgIDs; GetObject with an omitted path
    ''' attaches to a running instance and throws when none exists. An empty or blank list returns
    ''' True without prompting.
    ''' </summary>
    Public Function WaitForActiveX2End(ByVal activexapps As String) As Boolean
        Dim iRet As Boolean = True
        Try
            If Len(Trim(activexapps)) > 0 Then
                Dim Procs() As String
                Procs = Split(activexapps, ";")
                Dim thrAll As Boolean = True
                For Each P As String In Procs
                    Dim objActiveX As Object = Nothing
                    Try
                        objActiveX = GetObject(, P)
                    Catch ex As Exception
                        objActiveX = Nothing
                    End Try
                    ' The reference is dropped before each prompt and fetched again afterwards, so
                    ' the loop ends only once GetObject no longer finds a running instance or the
                    ' user cancels.
                    While (Not objActiveX Is Nothing And (thrAll))
                        objActiveX = Nothing
                        ' A cancel is logged and the function returns False.
                        If MsgBox("Bitte beenden Sie " & P & vbCrLf & "und bestaetigen Sie danach mit OK", vbOKCancel, My.Application.Info.ProductName & " - Warning") = vbCancel Then
                            thrAll = False : iRet = False
                            EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Update wurde vom Benutzer abgebrochen(Beenden von ActiveXApps)", "mMain-->Main", Nothing, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_NonCritical, False, Nothing)
                        End If
                        Try
                            ' A failed lookup leaves objActiveX as Nothing, which ends the While
                            ' loop.
                            objActiveX = GetObject(, P)
                        Catch ex As Exception
                        End Try
                    End While
                    objActiveX = Nothing
                    ' After a cancel the remaining ProgIDs are not checked.
                    If thrAll = False Then Exit For
                Next
            End If
        Catch ex As Exception
            EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler beim warten aufs beenden von ActiveX Anwendungen(" & activexapps & ")", "mTools-->WaitForActiveX2End", ex, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical, False, Nothing)
            iRet = False
        End Try

        Return iRet
    End Function

    ''' <summary>
    ''' Takes a semicolon-separated list of process names and shows F_Wait, whose %PROCESSNAME%
    ''' placeholder gets the whole list. Returns True when every process has ended or the list is
    ''' blank, and False on user cancel or error.
    ''' </summary>
    Public Function WaitForProcesses2End(ByVal ProcMustNotRun As String) As Boolean
        Dim iRet As Boolean = True

        Dim objWait As New F_Wait
        objWait.lbl_WaitDesc.Text = objWait.lbl_WaitDesc.Text.Replace("%PROCESSNAME%", ProcMustNotRun)

        Try
            If Len(Trim(ProcMustNotRun)) > 0 Then
                Dim Procs() As String
                Procs = Split(ProcMustNotRun, ";")
                Dim thrAll As Boolean = True
                objWait.Show()
                objWait.prgBar_All.Style = ProgressBarStyle.Blocks
                objWait.prgBar_All.Style = ProgressBarStyle.Marquee
                objWait.prgBar_All.MarqueeAnimationSpeed = 100
                For Each P As String In Procs
                    While (IsProcRunning(P) And (thrAll))
                        objWait.Show()
                        ' DoEvents keeps the form responsive so a click can set UserBreak; there
                        ' is no sleep, so the loop polls continuously while a process runs.
                        Application.DoEvents()
                        If objWait.UserBreak Then
                            ' Exit Try jumps straight to Finally, so the form is closed and False
                            ' is returned.
                            thrAll = False : iRet = False : Exit Try
                        End If
                    End While

                    If thrAll = False Then Exit For
                Next

            End If

        Catch ex As Exception
            EvveRio.TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler beim warten aufs beenden von Prozessen(" & ProcMustNotRun & ")", "mTools-->WaitForProcesses2End", ex, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical, False, Nothing)
            iRet = False
        Finally
            ' Runs on every path, including a blank list where the form was never shown.
            objWait.Close()
        End Try

        Return iRet
    End Function

    ''' <summary>The command line with the value of "-#e" (code-signing password) replaced by "****".</summary>
    Public Function HidePFXPass(ByVal cmd As String) As String
        ' Each argument starting with "-#e" in any case and carrying a value has that value
        ' replaced in the original string; the value is regex-escaped so its characters match
        ' literally, and the optional quote group keeps a leading quote, e.g. "app.exe -#e'abc'
        ' /x" gives "app.exe -#e'****' /x".
        For Each l_arg As String In SplitCommandLineArgs(cmd)
            If l_arg IsNot Nothing AndAlso LCase(Left(l_arg, 3)) = "-#e" AndAlso Len(l_arg) > 3 Then cmd = Text.RegularExpressions.Regex.Replace(cmd, "(-#e[""']?)" & Text.RegularExpressions.Regex.Escape(Mid(l_arg, 4)), "$1****", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Single quotes are turned into double quotes first, so both styles group words. Without any
    ''' quote the trimmed string is split on spaces; with quotes a 1-based InStr/Mid scan runs.
    ''' Errors are logged and Nothing is returned.
    ''' </summary>
    Public Function SplitCommandLineArgs(ByVal args As String) As String()
        Try

            args = args.Replace("'", """")

            ' comLineArgs starts with one slot and argLen is the 1-based scan position, not a
            ' length.
            Dim comLineArgs(0) As String, argLen As Integer, pos As Integer, startpos As Integer
            argLen = 1
            If InStr(args, """") Then
                While argLen <= Len(args)
                    'Finde das erste Leerzeichen oder Anführungszeichen
                    'Setze die position auf die Länge = Ende
                    pos = InStr(argLen, args, " ")
                    If pos = 0 Then pos = Len(args) + 1
                    'gibt es ein Fuhrung
                    startpos = InStr(argLen, args, """")
                    'Die Position vom Fuhrung ist kleiner als vom Leerzeichen also ist es gültig
                    If startpos < pos And startpos > 0 Then
                        'weitersetzen bis zum nächsten Anführungszeichen
                        'um das 2 anführungszeichen zu finden.
                        startpos = InStr(startpos + 1, args, """")
                        ' startpos is now the closing quote; an unmatched quote leaves it 0, InStr
                        ' then throws and the handler returns Nothing.
                        pos = InStr(startpos, args, " ")
                        If pos = 0 Then pos = Len(args) + 1
                    Else
                        'Leerzeichen in arg files. Eg. "c:\program files\myapp.exe" /switch
                        'um das weitermachen im Loop zu gewährleisten löschen der FÜhrungszeichen
                    End If
                    ' Quotes are removed from the argument. Because ReDim Preserve adds a slot
                    ' after every argument, "\"c:\program files\a.exe\" /s" yields "c:\program
                    ' files\a.exe", "/s" and a trailing empty string.
                    comLineArgs(UBound(comLineArgs)) = Replace(Mid(args, argLen, pos - argLen), """", "")
                    ReDim Preserve comLineArgs(UBound(comLineArgs) + 1)
                    argLen = pos + 1
                End While
                SplitCommandLineArgs = comLineArgs
            Else
                'Einfacher Pfad
                SplitCommandLineArgs = Split(Trim(args))
            End If
        Catch ex As Exception
            TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler beim zerlegen der Kommandozeilenparameter(" & args & ")", "mTools-->SpliCommandLineArgs", ex, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical, False, Nothing)
            Return Nothing
        End Try
    End Function


    'Get the HD serial number
    Public Function TORTERIO_GetHDSerial(Optional ByRef HDLetter As String = "C") As Integer
        On Error GoTo ExitHere

        If (Len(Trim(HDLetter))) > 1 Then HDLetter = "c"
        Dim RootPath As String = HDLetter & ":\"
        Dim Name As String = Space(256)
        Dim sn As Integer = Nothing
        Dim mcl As Integer = Nothing
        Dim FSN As String = Space(256)
        Dim NamSize, SNSize, MCLSize, Flags, FSNSize, rc As Integer
        NamSize = Len(Name)
        'Size of the serialnumber variable
        SNSize = 0
        MCLSize = Nothing
        Flags = Nothing
        FSNSize = Len(FSN)
        'Get the information regarding the drivename
        'giving you the HD Serial number
        rc = GetVolumeInformation(RootPath, Name, NamSize, sn, mcl, Flags, FSN, FSNSize)
        'Serialnumber is written into
        TORTERIO_GetHDSerial = sn
' Also reached on success, where Err.Number is 0 and the serial number is kept.
ExitHere:
        If Err.Number <> 0 Then
            TORTERIO_GetHDSerial = 1
        End If
    End Function

End Module
