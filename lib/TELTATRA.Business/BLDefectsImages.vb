Namespace TELTATRA.Business
    Public Class BLDefectsImages
        Property DefectsImagesId As Long
        Property DefectsId As Long
        Property ImageName As String

        Function InsertDefectsImages(item As BLDefectsImages) As Long
            Return DataHelper.Insert("DefectsImages", item)
        End Function

        Function GetDefectsImagesPagingData(defectId As Long) As List(Of BLDefectsImages)
            Return DataHelper.Query(Of BLDefectsImages)("SELECT * FROM DefectsImages WHERE DefectsId = ?", defectId)
        End Function

        Function DeleteDefectsImages(defectImageId As Long, Optional defectId As Long = 0) As Long
            ' Deletes the image with id defectImageId plus every image of defectId, returning the
            ' rows removed; e.g. (5, 9) removes image 5 and all images of defect 9, while the
            ' default 0 also matches any image whose DefectsId is 0.
            Return DataHelper.Execute("DELETE FROM DefectsImages WHERE DefectsImagesId = ? OR DefectsId = ?", defectImageId, defectId)
        End Function
    End Class
End Namespace
