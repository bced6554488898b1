Imports System.Net
Imports System.IO
Imports EvveRio.TORTERIO.TORTERIOTools

''' <summary>
''' Checks whether this application is licensed on the current machine and records the outcome in a
''' result file. The code file is looked for next to the executable under a name built from app ID,
''' version and C: drive serial. If it is missing, it is downloaded from a server folder; if there
''' is still no valid code, the user can register over the web or enter a code. Code files are text
''' lines of "key:value": "NR" lines list machine identifiers checked by CodeGen, and apostrophe
''' lines carry license number and comment. Helpers write code files, upload files, and prepare a
''' proxy-aware WebClient.
''' </summary>
Module TORTERIO_RegisterWeb

    Public Const TORTERIO_CodeFileExt As String = "TORTERIOCod"
    Public Const TORTERIO_CodedFilename As String = "Codefile.torterio"
    Private Const Message2Hacker As String = "Wenn Sie das lesen, bewerben Sie sich bitte bei uns(www.vendor.example)"


    ''' <summary>
    ''' Programm prüft, ob ein Codefile existiert, wenn nicht wird eine Webregistrierung durchgeführt!
    ''' </summary>
    ''' <param name="appID">Eindeutige ID des Programms (allgemein)</param>
    ''' <param name="AppName">Name der Software</param>
    ''' <param name="version">Versionsnummer der Software</param>
    Public Function DoCodeCheck(ByVal appID As String, ByVal AppName As String, ByVal version As String) As CodeInfo
        Dim codefname As String
        Dim CodeInfo As CodeInfo
        Dim webClient As WebClient
        Dim result As MsgBoxResult
        Dim SNum As String


        ' Codefilename für das entsprechende Programm erzeugen
        codefname = Replace(appID & "_" & version & "_" & CStr(mTools.TORTERIO_GetHDSerial("C")), ".", "") & ".TORTERIOCod"
        ' in unseren Datenverzeichnis ablegen
        codefname = IO.Path.Combine(My.Application.Info.DirectoryPath, codefname)

        ' lokalen Codefile prüfen und ev. auslesen
        CodeInfo = Nothing
        ' The name keeps app ID, version and disk serial but drops every dot, so appID "iish" with
        ' version "3.0" gives "iish_30_<serial>.TORTERIOCod". Such a file only matches on the disk
        ' and version it was made for.
        If IO.File.Exists(codefname) Then
            CodeInfo = CheckCodeFromFile(codefname)
        Else
            ' Wenns keine lokale Codedatei gibt, dann vom Server holen! (8.2.2020)
            webClient = TORTERIO_RegisterWeb.GetWebClient
            ' The download is saved under the same local path, so after one successful download
            ' later starts take the File.Exists branch. On any error this returns a CodeInfo built
            ' from empty strings, not Nothing, so the check below then depends on that object's
            ' CodeOK.
            CodeInfo = GetFileFromServer(codefname, webClient)
        End If


        ' Wenn noch keine Codedatei vorhanden ist, dann web-register starten
        If CodeInfo Is Nothing OrElse CodeInfo.CodeOK = False Then
            ' Webregister starten!
            result = MsgBox("Wenn Sie die Software über Internet aktivieren wollen, klicken Sie bitte auf JA." & vbNewLine _
                & "Wenn Sie bereits einen Code haben oder einen Code per Mail anfordern möchten, klicken Sie bitte auf NEIN", MsgBoxStyle.YesNoCancel)

            ' Seriennummer zusammenbauen
            SNum = CStr(mTools.TORTERIO_GetHDSerial("C")) & ":HDNUM" & ";" & TORTERIO_REGISTRY.TORTERIO_getWindowsSerial & ":MSNUM"
            ' The serial string has the form "<disk serial>:HDNUM;<windows serial>:MSNUM". When an
            ' invalid code file was found, the name read from it is appended as a third part.
            If CodeInfo IsNot Nothing Then
                SNum &= ";" & CodeInfo.Name
            End If

            ' Yes leads to web registration and No to manual code entry. Cancel keeps the invalid
            ' CodeInfo, so the result file below is written with status False.
            Select Case result
                Case MsgBoxResult.Yes
                    ' Daten erfassen und per Web auf Website bekanntgeben!
                    Dim vorschlag As String = ""
                    If CodeInfo IsNot Nothing Then vorschlag = CodeInfo.Name
                    CodeInfo = F_Message.doWebregister(appID, AppName, version, SNum, codefname)

                Case MsgBoxResult.No

                    ' Daten erfassen und mit zentralem File vergleichen und lokale File anlegen!
                    CodeInfo = F_EnterRegCode.CheckCode(SNum)

                Case MsgBoxResult.Cancel
            End Select

        End If

        ' Jetzt nochmal prüfen ob seit Start des Programms eine Codeeingabe erfolgt ist (Datei,Web)
        If CodeInfo IsNot Nothing AndAlso CodeInfo.CodeOK = True Then
            ' Codefile anlegen!
            TORTERIO_MakeRegFile((True))

        Else
            ' A result file is written in both branches. The flag only decides whether its
            ' timestamp keeps the mod-7 property that TORTERIO_MakeRegFile builds.
            TORTERIO_MakeRegFile((False))

        End If

    End Function

    ''' <summary>
    ''' Liest die Codedatei ein und prüft den Code
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks>Für Codeinfo und Logfile</remarks>
    Private Function CheckCodeFromFile(ByVal filename As String) As CodeInfo
        Dim cg As CodeGen

        cg = New CodeGen
        ' A missing file gives a CodeInfo of empty strings instead of an exception.
        If Not IO.File.Exists(filename) Then Return New CodeInfo("", "", "")
        Dim tradfil As String()
        tradfil = IO.File.ReadAllLines(filename)

        ' regterm collects each NR value followed by ";" in file order. Together with the CODE
        ' value, it is what CodeGen.ReadCode checks.
        Dim regterm As String = "", regcode As String = "", regLicense As String = "", regComment As String = ""

        ' Datefilerecord lesen und decodieren
        For Each line As String In tradfil
            Debug.Print(line)
            ' Each line is split on ":" and only the first two fields are used, so a value
            ' containing a further colon is cut off. The NR key is compared without trimming, so
            ' it must start the line.
            If line.Trim.StartsWith("'") = False AndAlso line.Contains(":") Then
                Dim val As String() = line.Split(":")
                If val(0).ToUpper = "NR" Then
                    ' The placeholders HDNUM and MSNUM are replaced by this machine's live disk
                    ' and Windows serials. For example, lines "NR: HDNUM" and "NR: MSNUM" give
                    ' "<disk>;<windows>;", which ties the code to the current machine.
                    If val(1).ToUpper.Trim = "HDNUM" Then
                        regterm &= CStr(mTools.TORTERIO_GetHDSerial("C")) & ";"
                    ElseIf val(1).ToUpper.Trim = "MSNUM" Then
                        regterm &= TORTERIO_REGISTRY.TORTERIO_getWindowsSerial & ";"
                    Else
                        regterm &= val(1).Trim & ";"
                    End If
                ElseIf val(0).ToUpper.Trim = "CODE" Then
                    regcode = val(1).ToUpper
                End If
            ElseIf line.Trim.StartsWith("'") AndAlso line.Contains(":") Then
                Dim val As String() = line.Split(":")
                If val(0).ToUpper.Trim = "LICENSENR" Then
                    regLicense = val(1)
                ElseIf val(0).ToUpper.Trim = "ISHCOMMENT" Then
                    regComment = val(1)
                End If

            End If
        Next

        ' LicenseNR and Comment are copied onto the returned object whatever ReadCode decided
        ' about the code.
        Dim codeInfo As CodeInfo = cg.ReadCode(regcode, regterm)
        codeInfo.LicenseNR = regLicense
        codeInfo.Comment = regComment

        Return codeInfo

    End Function

    ''' <summary>
    ''' Holt, wenn nicht lokal vorhanden, das entsprechende Codefile 
    ''' </summary>
    ''' <param name="codefilename">(zB iish_3000_BFE-8B10-...</param>
    ''' <param name="webClient">(geöffneter Client inkl. Proxy!)</param>
    ''' <param name="servername">(Serveradresse)</param>
    ''' <param name="foldname">(zB "/TORTERIOCode/Outgoing", "/TORTERIOCode/Incomeing")</param>
    ''' <returns>Codeinfo (Code, length, name)</returns>
    ''' <remarks></remarks>
    Public Function GetFileFromServer(ByVal codefilename As String, ByVal webClient As System.Net.WebClient, Optional ByVal servername As String = "http://www.vendor.example", Optional foldname As String = "/TORTERIOCode/Outgoing") As CodeInfo
        Dim WebName As String

        Try
            ' Codefile web name erzeugen
            WebName = servername & foldname & "/" & IO.Path.GetFileName(codefilename)
            WebName = mTools.RepWebAdr(WebName)

            webClient.DownloadFile(WebName, codefilename)
            ' The caller's client is disposed here on success, so it cannot be reused afterwards.
            webClient.Dispose()
            Return TORTERIO_RegisterWeb.CheckCodeFromFile(codefilename)

        Catch ex As Exception
            ' Any failure, whether network, missing server file or parsing, ends here.
            Return New CodeInfo("", "", "")
        End Try

    End Function

    ''' <summary>
    ''' Writes a code file in the format CheckCodeFromFile reads. The Applicationnumber, Version,
    ''' Ablaufdatum, Schutz and Name lines are not evaluated by that reader.
    ''' </summary>
    Public Function WriteRegFile(ByVal filename As String, ByVal valstr As String, ByVal AppID As String, ByVal Version As String, ByVal code As String, ByVal Name As String, ByVal Comments As String) As Boolean
        Dim tradfil As String
        Dim tradarr As String()
        Dim tradVal As String()
        Dim dirName As String

        Try
            tradfil = ""
            tradfil &= "CODE:" & code & vbNewLine
            tradfil &= "Applicationnumber:" & AppID & vbNewLine
            tradfil &= "Version:" & Version & vbNewLine
            tradfil &= "Ablaufdatum:" & " " & vbNewLine
            tradfil &= "Schutz: " & "Schutz" & vbNewLine
            tradfil &= "Name:" & Name & vbNewLine
            ' wenn Comment vorhanden entsprechend behandeln
            tradarr = Comments.Split(";")
            ' String.Split always returns at least one element, so an empty Comments string still
            ' writes a lone apostrophe line.
            If tradarr.Length > 0 Then
                For Each wert In tradarr
                    tradfil &= "'" & wert & vbNewLine
                Next
            End If

            ' Each part of valstr becomes an "NR: " line. An empty valstr still yields one empty
            ' NR line, which the reader turns into an empty term ";".
            tradVal = valstr.Split(";")
            If tradVal.Length > 0 Then
                For Each wert In tradVal
                    tradfil &= "NR: " & wert & vbNewLine
                Next
            End If

            ' The target directory is created if needed. Any error is logged as critical and
            ' reported as False.
            dirName = IO.Path.GetDirectoryName(filename)
            If Not IO.Directory.Exists(dirName) Then IO.Directory.CreateDirectory(dirName)
            If IO.File.Exists(filename) Then IO.File.Delete(filename)
            IO.File.WriteAllText(filename, tradfil)
            Return True

        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Fehler beim anlegen der Codedatei.", "TORTERIO_RegisterWeb-->WriteRegFile", ex, TORTERIOMessaging.MsgTypes.IsError_Critical)
            Return False

        End Try

    End Function

    Public Function uploadFile(ByVal dest As String, ByVal filename As String) As Boolean
        Dim wcl As WebClient
        Dim adr As String

        Try
            wcl = New WebClient
            adr = dest
            adr = mTools.RepWebAdr(adr)
            ' FTP User und Passwort aus den Settings lesen
            wcl.UseDefaultCredentials = False
            ' Default credentials are switched off, so only the user and password from the
            ' application settings are sent with the PUT upload.
            wcl.Credentials = New System.Net.NetworkCredential(My.Settings.as_UploadUser, My.Settings.as_UploadPwd)

            wcl.UploadFile(adr, "PUT", filename)
            Return True

        Catch ex As Exception
            TORTERIOMessaging.MessageAdd("Fehler beim Upload von Datei(lokal: " & filename & "   Server: " & dest & ")", "TORTERIO_RegisterWeb-->uploadFile", ex, TORTERIOMessaging.MsgTypes.IsError_Critical)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes Codefile.torterio next to the executable as "&lt;timestamp&gt;:&lt;hex&gt;". The
    ''' status flag only steers how the timestamp is adjusted and is not changed.
    ''' </summary>
    Public Function TORTERIO_MakeRegFile(ByRef status As Boolean) As Boolean
        Dim cg As CodeGen
        Dim filename As String
        Dim tstampstr As String
        Dim vstr As String
        Dim codestr As String
        Dim lastno As String

        Try
            cg = New CodeGen
            filename = IO.Path.Combine(My.Application.Info.DirectoryPath, TORTERIO_CodedFilename)
            ' Uhrzeit als 14 stelligen String formatieren...
            tstampstr = Format(Now, "yyyyMMddHHmmss")
            ' modulo 7 und speichern
            tstampstr = MakeMod(tstampstr, 7)
            ' bei ungültigem Code die letzten zwei Stellen verändern
            If status = False Then
                ' For an invalid code, the last digit pair moves by one after MakeMod, so the pair
                ' sum is no longer divisible by 7. For example, "…41" becomes "…40", giving a sum
                ' of 132 with remainder 6.
                lastno = Right(tstampstr, 2)
                If Val(lastno) > 30 Then
                    tstampstr = Left(tstampstr, Len(tstampstr) - 2) & Format(Val(lastno) - 1, "00")
                Else
                    tstampstr = Left(tstampstr, Len(tstampstr) - 2) & Format(Val(lastno) + 1, "00")

                End If

            End If

            ' Daten zusammen sammeln...
            vstr = Format(Now, "yyyyMMddHHmmss") & "_" & Message2Hacker
            ' metastasen links
            vstr = cg.VerBuxelLeft(vstr)
            ' metastasen rechts
            vstr = cg.VerBuxelRight(vstr)
            ' metastasen links
            vstr = cg.VerBuxelLeft(vstr)

            ' Each character becomes its hex code without padding, with a space after every second
            ' character, so "AB" gives "4142 ".
            codestr = ""
            ' Verschlüsselung
            For i As Integer = 1 To Len(vstr)
                codestr &= Hex(Asc(Mid(vstr, i, 1)))
                If i Mod 2 = 0 Then codestr &= " "
            Next

            Try
                ' A failed write is swallowed, leaving no file and no message.
                IO.File.WriteAllText(filename, tstampstr & ":" & codestr)
            Catch ex As Exception
            End Try

            Try
                filename = Path.Combine(Path.GetTempPath, TORTERIO_CodedFilename)
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' Only errors outside the inner Try blocks, such as in CodeGen, reach this log entry.
            TORTERIOMessaging.MessageAdd("Fehler beim übergeben der Registrierungsinfo ans aufrufende Programm", "TORTERIO_Registerweb-->TORTERIO_MakefileReg", ex, TORTERIOMessaging.MsgTypes.IsError_Critical)

        End Try

    End Function

    ''' <summary>
    ''' Adjusts the last digit pair until the sum of all two-digit pairs is divisible by modval.
    ''' With "20200208123045" the sum is 137 and the remainder is 4. Since 45 &gt; 30 it becomes 41,
    ''' and the next pass sums to 133 and stops. The result is also written back to the caller's
    ''' variable through ByRef.
    ''' </summary>
    Private Function MakeMod(ByRef strVal As String, Optional ByRef modval As Integer = 7) As String
        Dim summe As Integer
        Dim lastv As Integer
        Dim newval As Integer

        Do
            summe = 0
            For j As Integer = 1 To Len(strVal) Step 2
                summe = CInt(summe + Val(Mid(strVal, j, 2)))
            Next

            lastv = summe Mod modval
            ' Pairs above 30 are lowered and others raised, so the pair stays within two digits
            ' while the loop repeats.
            If Val(Right(strVal, 2)) > 30 Then
                newval = CInt(Val(Right(strVal, 2)) - lastv)
            Else
                newval = CInt(Val(Right(strVal, 2)) + lastv)
            End If
            ' Left(strVal, 12) assumes the 14-character timestamp, so only the final pair is ever
            ' replaced.
            strVal = Left(strVal, 12) & Trim(Str(newval))

        Loop While summe Mod modval <> 0

        Return strVal

    End Function

    ''' <summary>
    ''' prepared a Webclient resp. proxy oso... 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWebClient() As System.Net.WebClient
        Dim wc As System.Net.WebClient = New WebClient()

        ' The system default proxy is used, with credentials set below.
        wc.Proxy = System.Net.WebRequest.DefaultWebProxy

        Try
            '' TLS 1.1 und TLS 1.2 verwenden
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12

            '' Proxy ermitteln und mit den Standard-Anmeldedaten versehen
            If My.Settings.as_ProxyUser = String.Empty Then
                ' With no proxy user in the settings, the logged-on user's credentials go to the
                ' proxy; otherwise the stored user and password are used. If there is no default
                ' proxy, this assignment throws, the Catch swallows it, and the client is still
                ' returned.
                wc.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
            Else
                wc.Proxy.Credentials = New System.Net.NetworkCredential(My.Settings.as_ProxyUser, My.Settings.as_ProxyPass)

            End If


        Catch ex As Exception

        End Try

        Return wc

    End Function

End Module
