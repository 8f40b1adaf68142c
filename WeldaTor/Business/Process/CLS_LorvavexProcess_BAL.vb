Namespace Business.Process
    ''' <summary>
    ''' Business side of the process definitions (EntityObjects.Process.CLS_LorvavexProcess_Info).
    ''' CLS_gImportMulti only creates it before it sets up its default process, so it has no members
    ''' beyond its constructor, which does nothing and cannot fail.
    ''' </summary>
    Public Class CLS_LorvavexProcess_BAL
    End Class
End Namespace
