Public Class F_EnterRegCode

    Private m_SNum As String = ""
    Private m_CodeInfo As CodeInfo = Nothing

    ''' <summary>
    ''' Zeigt die Seriennummern und nimmt den Code aus der Mail; liefert die geprüfte CodeInfo,
    ''' bei Abbruch Nothing.
    ''' </summary>
    Public Shared Function CheckCode(ByVal SNum As String) As CodeInfo
        Dim frm As New F_EnterRegCode
        frm.m_SNum = SNum
        frm.txt_SerNums.Text = SNum.Replace(";", vbCrLf)
        frm.ShowDialog()
        Return frm.m_CodeInfo
    End Function

    Private Sub cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click
        ' Merkmale wie CheckCodeFromFile sie bildet: je Nummer der Teil vor ":", gefolgt von ";"
        Dim l_Term As String = ""
        For Each l_Part As String In m_SNum.Split(";")
            l_Term &= l_Part.Split(":")(0).Trim & ";"
        Next
        m_CodeInfo = New CodeGen().ReadCode(txt_Code.Text, l_Term)
        If m_CodeInfo.CodeOK = False Then MsgBox("Der eingegebene Code ist ungültig.", MsgBoxStyle.Exclamation)
        Close()
    End Sub

End Class
