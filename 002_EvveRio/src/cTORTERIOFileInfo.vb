' Holds one file's server path, local path and server/local date and size strings, and derives
' working paths from them. Local paths are normalised through RepPath on every assignment, and the
' server file name is cleaned the same way. The temporary and backup paths sit in an "UPDATE"
' subfolder beside the local file.
Imports System.IO

Public Class cTORTERIOFileInfo
    Private pserverPath As String
    Public pLocalPath As String

    Public Serverdate As String
    Public Serversize As String

    Public localDate As String
    Public LocalSize As String

    Public IsFolder As Boolean
    Public toDelete As Boolean = False
    Private bakfilename As String = ""

    Public Property Localpath() As String
        Get
            Return pLocalPath
        End Get
        Set(ByVal value As String)
            ' Any local path assigned here is normalised, so pLocalPath holds only RepPath output
            ' unless it is written directly.
            pLocalPath = RepPath(value)
        End Set
    End Property


    Public Sub New(ByVal tserverpath As String, ByVal tlocalpath As String)
        pserverPath = tserverpath
        ' Assigning through the property rather than the field runs the constructor's path through
        ' RepPath too.
        Me.Localpath = tlocalpath
    End Sub

    Private Function RepPath(ByVal path As String) As String
        ' An empty path skips the assignment, so the function returns Nothing rather than an empty
        ' string.
        If Not path = String.Empty Then
            path = umlautersetzung(path)
            RepPath = path.Replace("%20", " ")
        End If
    End Function

    Private Function umlautersetzung(ByVal str As String) As String
        ' Chr(195) followed by a second character is a two-byte UTF-8 letter read as single
        ' characters; each known pair is collapsed to the intended letter.
        If str.Contains(Chr(195)) Then
            str = Replace(str, Chr(195) & Chr(156), "Ü")
            str = Replace(str, Chr(195) & Chr(132), "Ä")
            str = Replace(str, Chr(195) & Chr(150), "Ö")
            str = Replace(str, Chr(195) & Chr(188), "ü")
            str = Replace(str, Chr(195) & Chr(164), "ä")
            str = Replace(str, Chr(195) & Chr(182), "ö")
            str = Replace(str, Chr(195) & Chr(159), "ß")
            str = Replace(str, Chr(195) & Chr(138), "Ê")
        End If

        ' The same letters may arrive percent-encoded instead, so those sequences are decoded
        ' separately.
        If str.Contains("%C3%") Then
            str = Replace(str, "%C3%BC", "ü")
            str = Replace(str, "%C3%9C", "Ü")
            str = Replace(str, "%C3%A4", "ä")
            str = Replace(str, "%C3%84", "Ä")
            str = Replace(str, "%C3%B6", "ö")
            str = Replace(str, "%C3%96", "Ö")
        End If
        str = Replace(str, "%23", "#")
        Return str
    End Function
    Public Function GetFilenameFromServerPath() As String
        Dim tmp As String = pserverPath
        ' Dropping one trailing slash lets folder paths yield their last segment, e.g. "a/b/c/"
        ' gives "c" rather than "".
        If tmp.EndsWith("/") Then tmp = tmp.Substring(0, tmp.Length - 1)
        tmp = tmp.Substring(tmp.LastIndexOf("/") + 1)
        tmp = RepPath(tmp)
        Return tmp.Replace(".$ISHEXT", "")
    End Function

    Public Function GetLocalFolder() As String
        Return Path.GetDirectoryName(Localpath)
    End Function

    Public Function GetLocalUpdateFolder() As String
        Return Path.Combine(Path.GetDirectoryName(Localpath), "UPDATE")
    End Function

    Public ReadOnly Property GettmpFilename
        Get
            Return Path.Combine(GetLocalUpdateFolder, Path.GetFileName(Localpath))
        End Get
    End Property
    Public ReadOnly Property GetBakFilename() As String
        Get
            If bakfilename = "" Then
                ' The name is built once and cached, so later reads return the same path even
                ' after the date changes; "data.txt" becomes "UPDATE\data_" plus yyyyMMdd plus
                ' ".txt".
                bakfilename = Path.Combine(GetLocalUpdateFolder, Path.GetFileNameWithoutExtension(Localpath) & "_" & _
                                           Now.ToString("yyyyMMdd") & Path.GetExtension(Localpath))
            End If
            Return bakfilename
        End Get
    End Property
    Public ReadOnly Property serverpath() As String
        Get
            Return mTools.RepWebAdr(pserverPath)
        End Get
    End Property

    Public ReadOnly Property ServerDateAsDate As Date
        Get
            ' Serverdate must hold at least 14 digits in yyyyMMddHHmmss order; each substring is
            ' converted to an Integer, and a shorter or non-numeric value throws.
            Dim tmp As New Date(Serverdate.Substring(0, 4), Serverdate.Substring(4, 2), Serverdate.Substring(6, 2), Serverdate.Substring(8, 2), Serverdate.Substring(10, 2), Serverdate.Substring(12, 2))
            Return tmp
        End Get
    End Property
End Class
