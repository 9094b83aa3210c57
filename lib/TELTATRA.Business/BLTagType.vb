Namespace TELTATRA.Business
    Public Class BLTagType
        Inherits ConfigRecord(Of BLTagType)
        Property TagTypeId As Long
        Property Description As String

        Function InsertTagType(clientEntity As BLTagType) As String
            ' UpdateTagType calls this too, so both paths use the Description duplicate count from
            ' CheckDuplicationForTagType when SaveMessage is called.
            Return SaveMessage(clientEntity, CheckDuplicationForTagType(clientEntity.Description, clientEntity.TagTypeId))
        End Function

        Function UpdateTagType(clientEntity As BLTagType) As String
            Return InsertTagType(clientEntity)
        End Function

        Function GetTagType(pTagTypeId As Long) As BLTagType
            Return ById(pTagTypeId).FirstOrDefault()
        End Function

        Function DeleteTagType(pTagTypeId As Long) As String
            Return DeleteRecord(pTagTypeId)
        End Function

        Function CheckDuplicationForTagType(pDescription As String, pTagTypeId As Integer) As Integer
            ' Two types clash only on an identical Description. pTagTypeId is the type's own id
            ' and is passed with the condition.
            Return CountOthers(pTagTypeId, "Description = ?", pDescription)
        End Function

        Function GetPagingTagType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLTagType)
            ' PageOf receives sorting before filterCondition, the opposite of the order they
            ' arrive in here.
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filterCondition)
        End Function

        Function GetAllTagType() As List(Of BLTagType)
            ' The where text "1" matches every row, and the appended ORDER BY lists the types
            ' alphabetically by Description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
