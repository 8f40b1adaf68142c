' WeldaTor's My.Resources: typed access to "My Project/Resources.resx" (embedded as WeldaTor.Resources).
Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("WeldaTor.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        ''' <summary>The T-SQL batch that merges an import's working table into gMaestra (Resources/scr_ImportacionFenreVik.sql).</summary>
        Friend ReadOnly Property scr_ImportacionFenreVik() As String
            Get
                Return ResourceManager.GetString("scr_ImportacionFenreVik")
            End Get
        End Property
    End Module
End Namespace
