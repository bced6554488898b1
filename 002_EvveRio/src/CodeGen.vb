Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Lizenzprüfung: ein Code ist die Signatur des Herstellers über die Merkmale des Rechners,
''' so wie CheckCodeFromFile sie zusammensetzt (Plattennummer;Windowsnummer;Name;). Hier liegt
''' nur der öffentliche Schlüssel; Codes vergibt allein der Hersteller.
''' </summary>
Public Class CodeGen

    Private Const m_PublicKey As String = "xbL3RBUnTr4gPGKPkLBLuy8/HcOOKJixawm3lVNfGRsYg2lJmf8rz9PmrgffHagGkePHQi3kC0QIiyt3h0ajNyvb2mi6lMLTh8LSp0a9yRgEBGCgc7uEAwHw/PeUOOtHKvPRQt5DsppmKBZBu1rLtsQfIVPsnwUVUKnJSYg4eKM="

    Public Function ReadCode(ByVal code As String, ByVal term As String) As CodeInfo
        Dim l_Terms As String() = term.Split(";")
        Dim l_Info As New CodeInfo(code, CStr(Len(code)), If(l_Terms.Length > 2, l_Terms(2), ""))
        Try
            Using l_Rsa As New RSACryptoServiceProvider
                l_Rsa.ImportParameters(New RSAParameters With {.Modulus = Convert.FromBase64String(m_PublicKey), .Exponent = New Byte() {1, 0, 1}})
                l_Info.CodeOK = l_Rsa.VerifyData(Encoding.UTF8.GetBytes(term.ToUpper), "SHA256", SoapHexBinary.Parse(code.Trim).Value)
            End Using
        Catch ex As Exception
            l_Info.CodeOK = False
        End Try
        Return l_Info
    End Function

    ''' <summary>Verwürfelt den Text für Codefile.torterio: links drehen, dann jedes Zeichen um 3 schieben.</summary>
    Public Function VerBuxelLeft(ByVal text As String) As String
        Dim l_Turn As Integer = If(text.Length = 0, 0, (text.Length Mod 7 + 1) Mod text.Length)
        Return Shift(text.Substring(l_Turn) & text.Substring(0, l_Turn), 3, 0)
    End Function

    ''' <summary>Verwürfelt den Text für Codefile.torterio: umdrehen, dann jedes Zeichen um seine Stelle (Mod 5) schieben.</summary>
    Public Function VerBuxelRight(ByVal text As String) As String
        Return Shift(StrReverse(text), 0, 5)
    End Function

    Private Function Shift(ByVal text As String, ByVal offset As Integer, ByVal posMod As Integer) As String
        Dim l_Chars As Char() = text.ToCharArray
        For i As Integer = 0 To l_Chars.Length - 1
            Dim l_Code As Integer = AscW(l_Chars(i))
            If l_Code >= 32 AndAlso l_Code <= 126 Then
                l_Chars(i) = ChrW(32 + (l_Code - 32 + offset + If(posMod > 0, i Mod posMod, 0)) Mod 95)
            End If
        Next
        Return New String(l_Chars)
    End Function

End Class
