' Stand-in for AuditaNETFenreVik.exe (started by ValbeRio GLE): appends the arguments it got as one line
' (tab-separated) to AuditaNETFenreVik.log beside it and exits with 0.
Module Program
    Sub Main(args As String())
        Dim dir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
        System.IO.File.AppendAllText(System.IO.Path.Combine(dir, "AuditaNETFenreVik.log"), String.Join(vbTab, args) & Environment.NewLine)
    End Sub
End Module
