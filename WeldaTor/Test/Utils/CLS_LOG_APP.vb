Namespace Test.Utils
    ''' <summary>The import's trace: WeldaTor.log beside the program.</summary>
    Public NotInheritable Class CLS_LOG_APP
        ''' <summary>Appends "yyyy-MM-dd HH:mm:ss message" as one line; a failure to write is ignored, so logging never stops an import.</summary>
        Public Shared Sub WriteTxtFile(ByVal message As String)
            Try
                IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WeldaTor.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & Environment.NewLine)
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
