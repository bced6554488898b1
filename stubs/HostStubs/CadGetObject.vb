' STAND-IN for GetObject(, progid) off Windows: Mono's GetObject fails for every class, and
' there is no COM here. Both programs reference this library only when not built on Windows,
' and as a module of the global namespace it is found before Microsoft.VisualBasic's.
' With no path and the ProgID of a CAD stand-in it returns that CAD while a process of its
' name runs (see start-cad.sh), and throws as the real one does when none runs; any other
' call goes on to Microsoft.VisualBasic's GetObject.
Public Module CadGetObject

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) AndAlso [Class] IsNot Nothing Then
            Dim l_Process As String = Nothing
            Select Case [Class].ToLower
                Case "autocad.application" : l_Process = "acad"
                Case "bricscadapp.acadapplication" : l_Process = "bricscad"
            End Select
            If l_Process IsNot Nothing Then
                If Process.GetProcessesByName(l_Process).Length = 0 Then Throw New Exception("Cannot create ActiveX component.")
                Return New CadApplication(l_Process)
            End If
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module
