Namespace TELTATRA.Business
    Public Class BLBookMarkMaster
        Property BookMarkId As Long
        Property Description As String

        ''' Those the checklist's nodes use.
        Function GetAllBookMark_WithDescriptionfromConfiquration(description As String, checklistId As Long) As List(Of BLBookMarkMaster)
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ? AND Description IN (SELECT BookMark FROM CheckListConfig WHERE ID_PI_Checklist = ?)", DataHelper.Contains(description), checklistId)
        End Function
    End Class
End Namespace
