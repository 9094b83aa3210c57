Namespace TELTATRA.Business
    Public Class BLObjectAttribute
        Inherits ConfigRecord(Of BLObjectAttribute)
        Property ObjectAttributeId As Long
        Property Description As String

        Function GetAllObjectAttributes() As List(Of BLObjectAttribute)
            ' The condition "1" is always true, so every attribute is listed, by description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function InsertObjectAttribute(item As BLObjectAttribute) As String
            ' The duplicate count goes to SaveMessage, whose text is returned.
            Return SaveMessage(item, CheckDuplicationForObjectAttribute(item.Description, item.ObjectAttributeId))
        End Function

        Function UpdateObjectAttribute(item As BLObjectAttribute) As String
            ' Update takes Insert's path, so both run the same duplicate check.
            Return InsertObjectAttribute(item)
        End Function

        Function GetObjectAttribute(ObjectAttribulteId As Long) As List(Of BLObjectAttribute)
            ' ById's result is returned as a list.
            Return ById(ObjectAttribulteId)
        End Function

        Function DeleteObjectAttribute(ObjectAttributeId As Long) As String
            ' Returns DeleteRecord's text.
            Return DeleteRecord(ObjectAttributeId)
        End Function

        Function CheckDuplicationForObjectAttribute(Description As String, ObjectAttributeId As Long) As Long
            ' Counts attributes of that description, passing the id so the attribute itself is
            ' told apart.
            Return CountOthers(ObjectAttributeId, "Description = ?", Description)
        End Function

        Function FilterObjectAttribute(Description As String) As List(Of BLObjectAttribute)
            ' The description is wrapped by DataHelper.Contains for the LIKE.
            Return Rows("Description LIKE ?", DataHelper.Contains(Description))
        End Function

        Function GetPagingObjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLObjectAttribute)
            ' Sorted by Description; filterCondition goes to PageOf as given.
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function
    End Class
End Namespace
