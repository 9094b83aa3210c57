Namespace TELTATRA.Business
    Public Class BLTypes
        Inherits ConfigRecord(Of BLTypes)
        Property TypesId As Long
        Property Description As String

        Shared Function GetAllTypes() As List(Of BLTypes)
            ' The condition 1 is true for every row, so only the ORDER BY part of the text takes
            ' effect and every type comes back sorted by description.
            Return Rows("1 ORDER BY Description")
        End Function

        ''' Every type in the order it was entered.
        Shared Function GetTypesInfo() As List(Of BLTypes)
            Return Rows("1 ORDER BY TypesId")
        End Function

        Shared Function InsertTypes(item As BLTypes) As String
            ' The duplicate count handed to SaveMessage is the number of other rows with the same
            ' Description, leaving out this item's own TypesId, so resaving a type under its
            ' current description does not count against itself.
            Return SaveMessage(item, CheckDuplicationForType(item.Description, item.TypesId))
        End Function

        Shared Function GetTypes(pTypeId As Long) As BLTypes
            ' ById yields a collection here; FirstOrDefault turns "no row with that id" into
            ' Nothing.
            Return ById(pTypeId).FirstOrDefault()
        End Function

        Shared Function UpdateTypes(item As BLTypes) As String
            ' Updating takes exactly the insert path, with the same duplicate check and message.
            Return InsertTypes(item)
        End Function

        Shared Function DeletesTypes(pTypeId As Long) As String
            Return DeleteRecord(pTypeId)
        End Function

        Shared Function FilterType(description As String) As List(Of BLTypes)
            ' The filter text goes in as a bound parameter, never spliced into the SQL.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForType(description As String, TypeId As Integer) As Integer
            Return CountOthers(TypeId, "Description = ?", description)
        End Function

        Shared Function GetPagingTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLTypes)
            ' PageOf takes the sort before the filter, the reverse of this method's parameter
            ' order.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function
    End Class
End Namespace
