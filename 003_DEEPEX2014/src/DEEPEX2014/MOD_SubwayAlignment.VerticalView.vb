Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment
    Public Class SubwayVerticalViewItem
    End Class
    Public Class SubwayVerticalViewItemCollection
    End Class
End Module
End Namespace
