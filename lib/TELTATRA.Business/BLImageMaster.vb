Namespace TELTATRA.Business
    Public Class BLImageMaster
        Inherits ConfigRecord(Of BLImageMaster)
        Property ImageMasterId As Long
        Property ImageTypeMasterId As Long
        Property Description As String
        Property ImageName As String

        Function GetAllImage() As List(Of BLImageMaster)
            ' "1" is an always-true condition, so every image is returned.
            Return Rows("1")
        End Function

        Function InsertImage(ImageEntity As List(Of BLImageMaster), ByRef messageKey As String) As Long
            ' Saves the images in list order and stops at the first save that returns 0; images
            ' saved before it stay saved, the result is the last id returned, and an empty list
            ' gives 0. messageKey keeps the last save's key.
            For Each image In ImageEntity
                InsertImage = UpdateImage(image, messageKey)
                If InsertImage = 0 Then Exit For
            Next
        End Function

        Function UpdateImage(ImageEntity As BLImageMaster, ByRef messageKey As String) As Long
            ' The image's own id is handed to the duplicate count so that count can leave the
            ' image itself out when its description is checked.
            Return SaveRecord(ImageEntity, CheckDuplicationForImage(ImageEntity.Description, ImageEntity.ImageMasterId), messageKey)
        End Function

        Function GetImage(ImageId As Long) As List(Of BLImageMaster)
            Return ById(ImageId)
        End Function

        Function DeleteImage(ImageId As Long) As String
            Return DeleteRecord(ImageId)
        End Function

        Function FilterImage(description As String) As List(Of BLImageMaster)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Function CheckDuplicationForImage(description As String, ImageId As Integer) As Integer
            Return CountOthers(ImageId, "Description = ?", description)
        End Function

        Function GetImageMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLImageMaster)
            ' No sort column is passed, unlike the image type listing.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterContition)
        End Function
    End Class
End Namespace
