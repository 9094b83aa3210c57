Namespace TELTATRA.Business
    Public Class BLTypologia
        Inherits ConfigRecord(Of BLTypologia)
        Property TypologiaId As Long
        Property Description As String

        Shared Function GetAllTypologias() As List(Of BLTypologia)
            ' The always-true condition 1 lets the ORDER BY apply to every row.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertTypologia(item As BLTypologia) As String
            ' Duplicates are other rows with the same Description; the item's own TypologiaId is
            ' left out of the count, so resaving unchanged is not a duplicate.
            Return SaveMessage(item, CheckDuplicationForTypologia(item.Description, item.TypologiaId))
        End Function

        Shared Function UpdateTypologia(item As BLTypologia) As String
            ' Update shares insert's duplicate check and save.
            Return InsertTypologia(item)
        End Function

        Shared Function GetTypologia(TypologiaId As Long) As List(Of BLTypologia)
            ' Returns the list from ById, not a single item, so an unknown id gives an empty list.
            Return ById(TypologiaId)
        End Function

        Shared Function DeleteTypologia(TypologiaId As Long) As String
            Return DeleteRecord(TypologiaId)
        End Function

        Shared Function FilterTypologia(description As String) As List(Of BLTypologia)
            ' The description is bound as a parameter for the LIKE match.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForTypologia(description As String, TypologiaId As Integer) As Integer
            Return CountOthers(TypologiaId, "Description = ?", description)
        End Function

        Shared Function GetPagingTypologias(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTypologia)
            ' Nothing is passed as the sort, so no ordering is asked of PageOf.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
