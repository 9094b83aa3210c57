Namespace PI.Business
    ''' The checklist's nodes (table CheckListConfig), as TELTATRA.Business's class of that name, which the files importing PI.Business also call.
    Public Class BLChecklistConfiguration
        Inherits TELTATRA.Business.BLChecklistConfiguration

        ''' The image path a node's default subtemplate shows with it.
        Function UpdateChecklistPreAttachedImages(pChecklistConfigID As Long, ImageName As String) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = ? WHERE ID = ?", ImageName, pChecklistConfigID) > 0
        End Function

        Function DeleteChecklistPreAttachedImages(pChecklistConfigID As Long) As Boolean
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = NULL WHERE ID = ? AND PreAttachedImage IS NOT NULL", pChecklistConfigID) > 0
        End Function
    End Class
End Namespace
