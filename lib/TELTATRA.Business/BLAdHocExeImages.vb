Namespace TELTATRA.Business
    ''' An image of an ad hoc execution, its bytes kept in the row.
    Public Class BLAdHocExeImages
        Property dbID As Long
        Property dbID_PI_AdHocExecution As Long
        Property dbFileBytes As Byte()
        Property dbCreatedUserId As Long
        Property dbModifiedUserId As Long

        ''' The new id; 0 where there is no such ad hoc execution.
        Shared Function InsertAdHocExecutionImages(image As BLAdHocExeImages) As Long
            If DataHelper.Scalar("SELECT 1 FROM AdHocExecution WHERE dbID = ?", image.dbID_PI_AdHocExecution) Is Nothing Then Return 0
            image.dbID = 0
            Return DataHelper.Insert("AdHocExeImages", image)
        End Function

        ''' New bytes; the id, 0 where no row has it.
        Shared Function UpdateAdHocExecutionImage(image As BLAdHocExeImages) As Long
            Return If(DataHelper.Execute("UPDATE AdHocExeImages SET dbFileBytes = ?, dbModifiedUserId = ? WHERE dbID = ?", image.dbFileBytes, image.dbModifiedUserId, image.dbID) > 0, image.dbID, 0)
        End Function

        ''' The rows deleted.
        Shared Function DeleteAdHocExecutionImage(imageId As Long) As Integer
            Return DataHelper.Execute("DELETE FROM AdHocExeImages WHERE dbID = ?", imageId)
        End Function
    End Class
End Namespace
