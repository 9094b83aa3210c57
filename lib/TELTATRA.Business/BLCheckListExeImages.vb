Namespace TELTATRA.Business
    Public Class BLCheckListExeImages
        Property dbID As Long
        Property dbID_PI_ChecklistExecutionDetails As Long
        Property dbImageName As String
        Property dbObservationText As String
        Property dbLongitude As String
        Property dbLattitude As String

        ''' An answer's images: one if imageId isn't 0, names ending in type, with observation text if observed.
        Function GetImageData(executionDetailsId As Long, Optional imageId As Long = 0, Optional type As String = Nothing, Optional observed As Boolean = False) As List(Of BLCheckListExeImages)
            Return DataHelper.Query(Of BLCheckListExeImages)("SELECT * FROM CheckListExeImages WHERE dbID_PI_ChecklistExecutionDetails = ? AND ? IN (0, dbID) AND dbImageName LIKE ? AND (? = 0 OR dbObservationText <> '')", executionDetailsId, imageId, "%" & type, observed)
        End Function

        Shared Function GetAttachmentsForCheckList(executionDetailsId As Long, Optional type As String = Nothing) As List(Of BLCheckListExeImages)
            Return New BLCheckListExeImages().GetImageData(executionDetailsId, 0, type)
        End Function

        Shared Function GetAttachmentsForCheckListWithObservation(executionDetailsId As Long, Optional type As String = Nothing) As List(Of BLCheckListExeImages)
            Return New BLCheckListExeImages().GetImageData(executionDetailsId, 0, type, True)
        End Function

        Function GetCheckListImagePagingData(executionId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String) As List(Of BLCheckListExeImages)
            Return DataHelper.Page(Of BLCheckListExeImages)("SELECT i.* FROM CheckListExeImages i JOIN ChecklistExecutionDetails d ON d.ID = dbID_PI_ChecklistExecutionDetails WHERE ID_PI_ChecklistExecution = ? AND dbImageName LIKE ?", pageIndex, pageSize, recordCount, "dbID", executionId, DataHelper.Contains(filter))
        End Function

        Function InsertChecklistImages(item As BLCheckListExeImages) As Long
            Return DataHelper.Insert("CheckListExeImages", item)
        End Function

        Function UpdateCheckListImage(item As BLCheckListExeImages) As Long
            Return If(DataHelper.Update("CheckListExeImages", item) = 0, 0, item.dbID)
        End Function

        Function DeleteChecklistExeImage(imageId As Long, Optional detailsId As Long = 0) As Long
            Return DataHelper.Execute("DELETE FROM CheckListExeImages WHERE dbID = ? OR dbID_PI_ChecklistExecutionDetails = ?", imageId, detailsId)
        End Function
    End Class
End Namespace
