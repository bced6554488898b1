' STAND-IN for the remote maintenance tool fvw_kV3.exe, another vendor's Windows program.
' Placed beside BelneVik.exe, it only records that it was started: one line a start in
' fvw_kV3.log beside itself.
Module fvw_kV3

    Sub Main(ByVal args As String())
        Dim l_Log As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fvw_kV3.log")
        IO.File.AppendAllText(l_Log, "started " & Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & String.Join(" ", args) & Environment.NewLine)
        Console.WriteLine("fvw_kV3 stand-in started")
    End Sub

End Module
