Namespace TELTATRA.Business
    Public Class BLImageTypeMaster
        Inherits ConfigRecord(Of BLImageTypeMaster)
        Property ImageTypeMasterId As Long
        Property Description As String

        Function GetAllImageType() As List(Of BLImageTypeMaster)
            ' "1" is an always-true condition, returning every image type.
            Return Rows("1")
        End Function

        Function InsertImageType(ImageTypeEntity As BLImageTypeMaster) As String
            ' Unlike the image listing, the outcome is a message string rather than an id; the
            ' duplicate count of the description goes with the record.
            Return SaveMessage(ImageTypeEntity, CheckDuplicationForImageType(ImageTypeEntity.Description, ImageTypeEntity.ImageTypeMasterId))
        End Function

        Function UpdateImageType(ImageTypeEntity As BLImageTypeMaster) As String
            ' Update and insert run the same code, so the same duplicate rule applies to both.
            Return InsertImageType(ImageTypeEntity)
        End Function

        Function GetImageType(ImageTypeId As Long) As List(Of BLImageTypeMaster)
            Return ById(ImageTypeId)
        End Function

        Function DeleteImageType(ImageTypeId As Long) As String
            ' Returns DeleteRecord's message text, not a count.
            Return DeleteRecord(ImageTypeId)
        End Function

        Function FilterImageType(description As String) As List(Of BLImageTypeMaster)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Function CheckDuplicationForImageType(description As String, ImageTypeId As Integer) As Integer
            Return CountOthers(ImageTypeId, "Description = ?", description)
        End Function

        Function GetImageTypeMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, Sorting As String) As List(Of BLImageTypeMaster)
            ' The caller's Sorting text is passed on to PageOf along with the filter.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterContition)
        End Function
    End Class
End Namespace
