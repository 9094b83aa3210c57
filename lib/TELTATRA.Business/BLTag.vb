Namespace TELTATRA.Business
    Public Class BLTag
        Inherits ConfigRecord(Of BLTag)
        Property TagId As Long
        Property Description As String

        ''' <summary>
        ''' A duplicate is judged on Description alone, by exact equality, and the tag's own TagId
        ''' is passed along with it. The count becomes the second argument to SaveMessage in
        ''' InsertTag.
        ''' </summary>
        Function CheckDuplicationForTag(description As String, TagId As Integer) As Integer
            Return CountOthers(TagId, "Description = ?", description)
        End Function

        ''' <summary>
        ''' UpdateTag delegates here, so inserts and updates take the same path: the duplicate count
        ''' and the entity go to SaveMessage together.
        ''' </summary>
        Function InsertTag(clientEntity As BLTag) As String
            Return SaveMessage(clientEntity, CheckDuplicationForTag(clientEntity.Description, clientEntity.TagId))
        End Function

        Function UpdateTag(clientEntity As BLTag) As String
            Return InsertTag(clientEntity)
        End Function

        Function GetTag(pTagId As Long) As BLTag
            Return ById(pTagId).FirstOrDefault()
        End Function

        Function DeleteTag(pTagId As Long) As String
            Return DeleteRecord(pTagId)
        End Function

        Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLTag)
            ' sorting comes before filterCondition in this call, which is the reverse of this
            ' method's own parameter order.
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filterCondition)
        End Function
    End Class
End Namespace
