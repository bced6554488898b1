''' <summary>
''' Ergebnis einer Codeprüfung (Code, Länge, Name); CodeOK setzt nur CodeGen.ReadCode.
''' </summary>
Public Class CodeInfo
    Public Code As String
    Public Length As String
    Public Name As String
    Public CodeOK As Boolean = False
    Public LicenseNR As String = ""
    Public Comment As String = ""

    Public Sub New(ByVal code As String, ByVal length As String, ByVal name As String)
        Me.Code = code
        Me.Length = length
        Me.Name = name
    End Sub
End Class
