' STAND-IN for the automation objects of AutoCAD ("Autocad.Application") and BricsCAD
' ("BricscadApp.AcadApplication"); a CAD system is not rebuilt. Only the members that the
' programs call. What is set and loaded is kept in a small state file of that CAD,
' <temp folder>/<acad|bricscad>.cadstate, one "name=value" a line, for a tester to read;
' start-cad.sh writes its Version line.
Imports System.IO

Public Class CadApplication

    Private ReadOnly m_StateFile As String

    Public Sub New(ByVal processName As String)
        m_StateFile = Path.Combine(Path.GetTempPath, processName & ".cadstate")
    End Sub

    Public ReadOnly Property Version As String
        Get
            Return GetValue("Version")
        End Get
    End Property

    Public ReadOnly Property Preferences As CadApplication
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Files As CadApplication
        Get
            Return Me
        End Get
    End Property

    Public Property SupportPath As String
        Get
            Return GetValue("SupportPath")
        End Get
        Set(ByVal value As String)
            SetValue("SupportPath", value)
        End Set
    End Property

    Public ReadOnly Property Documents(ByVal index As Integer) As CadApplication
        Get
            Return Me
        End Get
    End Property

    Public Function GetVariable(ByVal name As String) As Object
        Return GetValue(name.ToUpper)
    End Function

    Public Sub SetVariable(ByVal name As String, ByVal value As Object)
        SetValue(name.ToUpper, CStr(value))
    End Sub

    Public ReadOnly Property MenuGroups As CadApplication
        Get
            Return Me
        End Get
    End Property

    Public Sub Load(ByVal menuFile As String)
        If File.Exists(menuFile) = False Then Throw New FileNotFoundException("Menu file not found", menuFile)
        File.AppendAllText(m_StateFile, "Menu=" & menuFile & vbLf)
    End Sub

    Private Function GetValue(ByVal name As String) As String
        If File.Exists(m_StateFile) Then
            For Each l_Line As String In File.ReadAllLines(m_StateFile)
                If l_Line.StartsWith(name & "=") Then Return l_Line.Substring(name.Length + 1)
            Next
        End If
        Return ""
    End Function

    Private Sub SetValue(ByVal name As String, ByVal value As String)
        Dim l_Lines As New List(Of String)
        If File.Exists(m_StateFile) Then l_Lines.AddRange(File.ReadAllLines(m_StateFile))
        l_Lines.RemoveAll(Function(l) l.StartsWith(name & "="))
        l_Lines.Add(name & "=" & value)
        File.WriteAllLines(m_StateFile, l_Lines)
    End Sub

End Class
