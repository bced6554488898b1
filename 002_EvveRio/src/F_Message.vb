' Runs a registration request dialog that collects user details, writes them with supplied code
' values into a text file next to the application, uploads that file, and polls the server for a
' reply returned as CodeInfo. doWebregister fills the form, sets Registration mode and
' CodeFileName, then shows it modally. The send handler validates input and calls
' TORTERIO_Register, whose result becomes the form's CodeInfo. Cancelling leaves CodeInfo as
' Nothing.
Option Strict Off
Option Explicit On
Friend Class F_Message

  Private Enum messagetype
    message
    Registration
  End Enum

  Const Reg_AppNum As String = "Applicationnumber"
  Const Reg_name As String = "Name"
  Const Reg_Version As String = "Version"
  Const Reg_EndDate As String = "Ablaufdatum"
  Const Reg_Schutz As String = "Schutz"
  Const REg_CalcNR As String = "NR"
  Const REg_CODE As String = "CODE"
  Const REg_LicensenR As String = "LicenseNr"
  Const Reg_Comment As String = "TORTERIOComment:"

  Private TypeOfMessage As messagetype
  Private RegVals As String = ""
  Private CodeFileName As String = ""

  ''' <summary>
  ''' Stays Nothing unless send runs the registration branch; doWebregister returns this after the
  ''' dialog closes.
  ''' </summary>
  Public CodeInfo As CodeInfo = Nothing

  Private Sub cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_Cancel.Click
    Close()
  End Sub

  Private Sub cmd_send_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_send.Click
    Dim tmes As String

    If CheckIsAllfilled() Then
      ' In message mode send does nothing and the form stays open.
      If TypeOfMessage = messagetype.message Then
      Else
        ' Fields are joined with semicolons because TORTERIO_Register splits extComments on ";"
        ' into separate comment lines, so a semicolon typed by the user also starts a new line.
        tmes = "Anwender: " & txt_name.Text & ";eMail: " & txt_email.Text & ";Tel.:" & txt_tel.Text & ";Kommentar: " & txt_kommentar.Text
        ' The company is passed as Regname, so it fills the Name line and may be appended to the
        ' code numbers.
        CodeInfo = TORTERIO_Register(RegVals, txt_AppID.Text, txt_version.Text, txt_company.Text, txt_name.Text, Reg_Schutz, "www.updateserver.example", "/TORTERIOCode/Incoming", tmes)
        Close()
      End If
    Else
      MsgBox("Bittefüllen Sie die mit (*) gekennzeichneten Felder aus.")
    End If
  End Sub
  ''' <summary>
  ''' Only application, company and name are required, and whitespace alone counts as empty.
  ''' </summary>
  Private Function CheckIsAllfilled() As Boolean
    Dim retval As Boolean = True
    If Me.txt_Application.Text.Trim = String.Empty Then retval = False
    If Me.txt_company.Text.Trim = String.Empty Then retval = False
    If Me.txt_name.Text.Trim = String.Empty Then retval = False
    Return retval
  End Function

  Private Sub F_Message_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

  End Sub

  Private Sub F_Message_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

  End Sub

  Public Shared Function doWebregister(AppID As String, AppName As String, AppVersion As String, codeVals As String, tcodefileName As String) As CodeInfo
    Dim TForm As EvveRio.F_Message = New F_Message
    TForm.txt_AppID.Text = AppID
    TForm.txt_Application.Text = AppName & "(" & AppID & ")"
    TForm.txt_version.Text = AppVersion
    TForm.RegVals = codeVals
    TForm.CodeFileName = tcodefileName
    TForm.TypeOfMessage = messagetype.Registration
    ' Shows the semicolon-separated codes one per line.
    TForm.txtCodes.Text = codeVals.Replace(";", vbCrLf)

    ' ShowDialog blocks until the form closes, so CodeInfo read next reflects what send produced.
    TForm.ShowDialog()
    Return TForm.CodeInfo
  End Function
  Public Function TORTERIO_Register(regnumbers As String, ByRef Appnumber As String, ByRef Version As String, ByRef Regname As String, InfoName As String, ByRef Schutz As String, Optional ByRef server As String = "www.updateserver.example", Optional ByRef serverpath As String = "/TORTERIOCode/Incoming", Optional ByRef extComments As String = "") As CodeInfo
    Dim tinfo As CodeInfo
    Dim tstr As String
    ' With empty values this default is returned when writing, uploading or anything else fails.
    tinfo = New CodeInfo("", "", "")
    Try
      '*** license Regnummer Abschließen
      regnumbers = regnumbers.Trim
      ' Drops a trailing semicolon so splitting does not yield an empty last entry.
      If regnumbers.EndsWith(";") Then regnumbers = regnumbers.Substring(0, regnumbers.Length - 1)
      ' "A;B" has two parts and becomes "A;B;Company", while "A;B;C" is kept; an empty string
      ' becomes ";Company".
      If regnumbers.Split(";").Length <= 2 Then regnumbers = regnumbers & ";" & Regname
      'License Datei schreiben

      tstr = ""
      tstr = tstr & "Applicationnumber: " & Appnumber & vbCrLf
      ' Pads to four characters from the right: "1.2" gives " 1.2", and "12345" gives "2345".
      tstr = tstr & "Version: " & Microsoft.VisualBasic.Right("    " & Version, 4) & vbCrLf
      tstr = tstr & "Ablaufdatum: " & vbCrLf
      tstr = tstr & "Schutz: " & Schutz & vbCrLf
      tstr = tstr & "Name: " & Regname & vbCrLf

      If Len(Trim(extComments)) > 0 Then
        Dim temp As String() = Split(extComments, ";")
        For i As Integer = LBound(temp) To UBound(temp)
          ' Embedded line breaks also get an apostrophe, so every comment line starts with one.
          tstr = tstr & "'" & Replace(temp(i), vbCrLf, vbCrLf & "'") & vbCrLf
        Next
      End If

      If Len(Trim(regnumbers)) > 0 Then
        Dim temp As String() = Split(regnumbers, ";")
        For i As Integer = LBound(temp) To UBound(temp)
          tstr = tstr & REg_CalcNR & ": " & temp(i) & vbCrLf
        Next
      End If

      ' CodeFileName must already be set; only its file-name part is used, prefixed with REG_, in
      ' the application folder.
      Dim tmp1 As String = My.Application.Info.DirectoryPath & "\REG_" & IO.Path.GetFileName(CodeFileName)
      Try
        IO.File.WriteAllText(tmp1, tstr)
      Catch ex As Exception
        ' Write errors are logged, not rethrown; the upload is then attempted only if the file
        ' exists.
        TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler beim schreiben der Registrierungsdatei(" & CodeFileName & ")", "F_Message-->TORTERIO_Register", ex, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical, False, Nothing)
      End Try

      If IO.File.Exists(tmp1) Then
        tstr = server & serverpath & "/" & IO.Path.GetFileName(CodeFileName)
        tstr = mTools.RepWebAdr(tstr)
        If TORTERIO_RegisterWeb.uploadFile(tstr, tmp1) Then
          ' Gives the server two seconds before the first poll for its reply.
          Threading.Thread.Sleep(2000)
          Dim uptime As Integer = 10

          Dim geholt As Boolean = False
          Dim t_CodeInfo As CodeInfo = Nothing
          Dim wc As Net.WebClient = TORTERIO_RegisterWeb.GetWebClient()

          ' Up to ten fetches from the Outgoing folder under the same file name, stopping at the
          ' first CodeOK; tinfo receives the last result even if none was OK.
          While uptime > 0 And Not geholt
            t_CodeInfo = TORTERIO_RegisterWeb.GetFileFromServer(CodeFileName, wc, "http://www.updateserver.example", "/TORTERIOCode/Outgoing")

            If t_CodeInfo.CodeOK Then geholt = True

            uptime -= 1
          End While

          tinfo = t_CodeInfo
        End If
      End If
    Catch ex As Exception
      TORTERIO.TORTERIOTools.TORTERIOMessaging.MessageAdd("Fehler bei der Lizenzanfrage", "F_Message-->TORTERIO_Register", ex, TORTERIO.TORTERIOTools.TORTERIOMessaging.MsgTypes.IsError_Critical, False, Nothing)
    End Try
    Return tinfo
  End Function

End Class
