Imports System.IO
Imports System.Xml

Namespace TORTERIO.TORTERIOTools

    ''' <summary>
    ''' Meldungsliste des Laufs. Jede Meldung bekommt eine steigende ID, so dass eine zu Beginn
    ''' gemerkte ID alles abgrenzt, was danach hinzugekommen ist.
    ''' </summary>
    Public NotInheritable Class TORTERIOMessaging

        ''' <summary>
        ''' In Selected, Alle means no type filter. A message stored with type Alle is matched only
        ''' by the Alle filter, never by an error type.
        ''' </summary>
        Public Enum MsgTypes
            Alle
            IsError_Critical
            IsError_NonCritical
        End Enum

        Private Class Message
            Public ID As Integer
            Public Time As Date
            Public Text As String
            Public Source As String
            Public Ex As Exception
            Public Type As MsgTypes
        End Class

        ''' <summary>
        ''' The shared list is also the lock object for every read and write. IDs start at 1 and
        ''' only grow during a process, so a fromID of 0 or -1 selects everything.
        ''' </summary>
        Private Shared m_Messages As New List(Of Message)
        Private Shared m_LastID As Integer = 0

        Public Shared Sub MessageAdd(ByVal text As String, ByVal source As String, ByVal ex As Exception, ByVal type As MsgTypes, Optional ByVal show As Boolean = False, Optional ByVal owner As Object = Nothing)
            SyncLock m_Messages
                m_LastID += 1
                m_Messages.Add(New Message With {.ID = m_LastID, .Time = Now, .Text = text, .Source = source, .Ex = ex, .Type = type})
            End SyncLock
            ' A fromID of m_LastID - 1 keeps IDs above it. For example, after adding ID 7 it shows
            ' ID 7 and any later message of the same type.
            If show Then MessagesShow(m_LastID - 1, type, owner, True, False)
        End Sub

        Public Shared Sub MessageAdd2(ByVal text As String, ByVal ex As Exception, ByVal type As MsgTypes, ByVal show As Boolean, ByVal owner As Object)
            MessageAdd(text, "", ex, type, show, owner)
        End Sub

        ''' <summary>Höchste vergebene ID dieses Typs (Alle: jeden Typs), 0 wenn es keine gibt.</summary>
        Public Shared Function MessagesLastID(ByVal type As MsgTypes) As Integer
            ' Selected keeps insertion order, which is ascending ID order, so the loop ends on the
            ' highest matching ID. For example, critical IDs 2 and 5 give 5.
            Dim l_ID As Integer = 0
            For Each l_Msg As Message In Selected(type, 0)
                l_ID = l_Msg.ID
            Next
            Return l_ID
        End Function

        ''' <summary>Ob nach fromID ein kritischer Fehler gemeldet wurde.</summary>
        Public Shared Function MessagesErrOccured(ByVal fromID As Integer) As Boolean
            ' Only IsError_Critical counts. Non-critical errors added after fromID leave this
            ' False.
            Return Selected(MsgTypes.IsError_Critical, fromID).Count > 0
        End Function

        Public Shared Sub MessagesShow(ByVal fromID As Integer, ByVal type As MsgTypes, ByVal owner As Object, ByVal withDetails As Boolean, ByVal withSource As Boolean)
            Dim l_Text As String = ""
            For Each l_Msg As Message In Selected(type, fromID)
                l_Text &= l_Msg.Text
                ' The source is appended only when withSource is set and the source is not empty.
                ' MessageAdd2 always stores an empty source.
                If withSource AndAlso l_Msg.Source <> "" Then l_Text &= " [" & l_Msg.Source & "]"
                If withDetails AndAlso l_Msg.Ex IsNot Nothing Then l_Text &= vbCrLf & "   " & l_Msg.Ex.Message
                l_Text &= vbCrLf
            Next
            ' With nothing selected, no message box appears.
            If l_Text = "" Then Return
            ' owner is loosely typed. Only a window becomes the dialog's parent; anything else,
            ' including Nothing, gives an unowned box.
            If TypeOf owner Is IWin32Window Then
                MessageBox.Show(CType(owner, IWin32Window), l_Text, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show(l_Text, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Sub

        ''' <summary>Schreibt die Meldungen nach fromID (-1: alle) dieses Typs (Alle: jeden Typs) als XML.</summary>
        Public Shared Sub exportMessages(ByVal path As String, ByVal type As MsgTypes, ByVal append As Boolean, ByVal withDetails As Boolean, ByVal fromID As Integer)
            Dim l_Doc As New XmlDocument
            ' Append keeps the existing Message nodes. IDs restart at 1 in each process, so a file
            ' appended over several runs can hold repeated IDs.
            If append AndAlso File.Exists(path) Then
                l_Doc.Load(path)
            Else
                l_Doc.AppendChild(l_Doc.CreateElement("Messages"))
            End If
            For Each l_Msg As Message In Selected(type, fromID)
                Dim l_Node As XmlElement = l_Doc.CreateElement("Message")
                l_Node.SetAttribute("ID", CStr(l_Msg.ID))
                l_Node.SetAttribute("Type", l_Msg.Type.ToString)
                ' The time is written in 24-hour form, so 3:05:09 PM becomes 150509 after the date
                ' part.
                l_Node.SetAttribute("Time", l_Msg.Time.ToString("yyyyMMdd HHmmss"))
                l_Node.SetAttribute("Source", l_Msg.Source)
                l_Node.AppendChild(l_Doc.CreateElement("Text")).InnerText = l_Msg.Text
                If withDetails AndAlso l_Msg.Ex IsNot Nothing Then l_Node.AppendChild(l_Doc.CreateElement("Exception")).InnerText = l_Msg.Ex.ToString
                l_Doc.DocumentElement.AppendChild(l_Node)
            Next
            l_Doc.Save(path)
        End Sub

        Private Shared Function Selected(ByVal type As MsgTypes, ByVal fromID As Integer) As List(Of Message)
            SyncLock m_Messages
                ' FindAll returns a new list built under the lock. Callers can iterate it without
                ' the lock while other threads keep adding messages.
                Return m_Messages.FindAll(Function(m) m.ID > fromID AndAlso (type = MsgTypes.Alle OrElse m.Type = type))
            End SyncLock
        End Function

    End Class

End Namespace
