' STAND-IN for WMI (System.Management), which Mono does not implement: referenced in place of
' System.Management off Windows. It answers the two queries that the programs make from this
' machine's own facts: Win32_DiskDrive (DeviceID, Signature: the disks of /sys/block, the
' signature a number made of the disk's serial and size) and Win32_OperatingSystem
' (SerialNumber: /etc/machine-id).
Imports System.IO

Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly m_Query As String

        Public Sub New(ByVal queryString As String)
            m_Query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim l_Result As New ManagementObjectCollection
            Dim l_Class As String = m_Query.Substring(m_Query.ToUpper.IndexOf(" FROM ") + 6).Trim.ToUpper
            If l_Class = "WIN32_DISKDRIVE" AndAlso Directory.Exists("/sys/block") Then
                Dim l_Disks As New List(Of String)(Directory.GetDirectories("/sys/block"))
                l_Disks.RemoveAll(Function(d) File.Exists(Path.Combine(d, "device", "uevent")) = False)
                l_Disks.Sort()
                For i As Integer = 0 To l_Disks.Count - 1
                    Dim l_Signature As UInteger = 2166136261UI
                    For Each c As Char In ReadFact(Path.Combine(l_Disks(i), "serial")) & ReadFact(Path.Combine(l_Disks(i), "size"))
                        l_Signature = CUInt((CULng(l_Signature Xor CUInt(AscW(c))) * 16777619UL) And &HFFFFFFFFUL)
                    Next
                    l_Result.Add(New ManagementObject From {{"DeviceID", "\\.\PHYSICALDRIVE" & i}, {"Signature", l_Signature}})
                Next
            ElseIf l_Class = "WIN32_OPERATINGSYSTEM" Then
                l_Result.Add(New ManagementObject From {{"SerialNumber", ReadFact("/etc/machine-id")}})
            End If
            Return l_Result
        End Function

        Private Shared Function ReadFact(ByVal file As String) As String
            Return If(IO.File.Exists(file), IO.File.ReadAllText(file).Trim, "")
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObject
        Inherits Dictionary(Of String, Object)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
    End Class

End Namespace
