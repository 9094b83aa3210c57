Namespace TELTATRA.Business
    Public Class BLTagGroup
        Inherits ConfigRecord(Of BLTagGroup)
        Property TagGroupId As Long
        Property Description As String

        Function InsertTagGroup(clientEntity As BLTagGroup) As String
            ' UpdateTagGroup delegates here, so new and existing groups both get the Description
            ' duplicate count from CheckDuplicationForTagGroup. That count goes to SaveMessage
            ' with the entity.
            Return SaveMessage(clientEntity, CheckDuplicationForTagGroup(clientEntity.Description, clientEntity.TagGroupId))
        End Function

        Function UpdateTagGroup(clientEntity As BLTagGroup) As String
            Return InsertTagGroup(clientEntity)
        End Function

        Function GetTagGroup(pTagGroupId As Long) As BLTagGroup
            Return ById(pTagGroupId).FirstOrDefault()
        End Function

        Function DeleteTagGroup(pTagGroupId As Long) As String
            Return DeleteRecord(pTagGroupId)
        End Function

        Function CheckDuplicationForTagGroup(pDescription As String, pTagGroupId As Integer) As Integer
            ' The match is on exact Description only, and the group's own id is passed alongside
            ' the condition.
            Return CountOthers(pTagGroupId, "Description = ?", pDescription)
        End Function

        Function GetPagingTagGroup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLTagGroup)
            ' This passes sorting ahead of filterCondition, swapping the order in which this
            ' method receives them.
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filterCondition)
        End Function

        Function GetAllTagGroup() As List(Of BLTagGroup)
            ' The condition "1" is true for every row in SQL, so all groups come back. The ORDER
            ' BY rides in the condition text, sorting them by Description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
