Module Program
    Sub Main(ByVal args As String())
    End Sub
End Module
