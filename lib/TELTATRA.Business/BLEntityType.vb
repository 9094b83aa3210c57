Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLEntityType
        Inherits ConfigRecord(Of BLEntityType)
        Property EntityTypeId As Long
        Property EntityType As String
        Property Description As String

        ''' <summary>
        ''' Lists every entity type ordered by description, where GetEntityTypesInfo below orders by
        ''' the type code; 1 as the condition holds for every row.
        ''' </summary>
        Shared Function GetAllEntityTypes() As List(Of BLEntityType)
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function GetEntityTypesInfo() As List(Of BLEntityType)
            Return Rows("1 ORDER BY EntityType")
        End Function

        ''' <summary>
        ''' The single-character code is passed as a string for the query parameter.
        ''' </summary>
        Shared Function GetByEntityTypes(pEntityType As Char) As List(Of BLEntityType)
            Return Rows("EntityType = ?", CStr(pEntityType))
        End Function

        ''' <summary>
        ''' Returns a list even though it looks the record up by id.
        ''' </summary>
        Shared Function GetEntityTypes(pEntityTypeId As Long) As List(Of BLEntityType)
            Return ById(pEntityTypeId)
        End Function

        ''' <summary>
        ''' fieldKey names the first value that clashes with another record: the code is checked
        ''' before the description, so a record clashing on both reports only "EntityType", and
        ''' fieldKey stays Nothing when neither clashes. SaveRecord then gets 1 for a clash and 0
        ''' otherwise. For example, saving code "A" while another type already uses "A" sets
        ''' fieldKey to "EntityType" and passes 1.
        ''' </summary>
        Shared Function InsertEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String
            With pEntityType
                fieldKey = If(CheckDuplicationForEntityType(.EntityType, .EntityTypeId) > 0, "EntityType", If(CheckDuplicationForEntityTypeDescription(.Description, .EntityTypeId) > 0, "Description", Nothing))
            End With
            Return SaveRecord(pEntityType, If(fieldKey Is Nothing, 0, 1), messageKey)
        End Function

        ''' <summary>
        ''' Updating runs the same duplicate checks and the same SaveRecord call as inserting.
        ''' </summary>
        Shared Function UpdateEntityTypes(pEntityType As BLEntityType, ByRef messageKey As String, ByRef fieldKey As String) As String
            Return InsertEntityTypes(pEntityType, messageKey, fieldKey)
        End Function

        Shared Function DeletesEntityTypes(pEntityTypeId As Long) As String
            Return DeleteRecord(pEntityTypeId)
        End Function

        ''' <summary>
        ''' Descriptions are matched with LIKE against the pattern DataHelper.Contains builds from
        ''' the text.
        ''' </summary>
        Shared Function FilterEntityType(description As String) As List(Of BLEntityType)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        ''' <summary>
        ''' Returns a count; callers treat any value above 0 as a clash.
        ''' </summary>
        Shared Function CheckDuplicationForEntityTypeDescription(Description As String, ID As Integer) As Integer
            Return CountOthers(ID, "Description = ?", Description)
        End Function

        Shared Function CheckDuplicationForEntityType(EntityType As Char, ID As Integer) As Integer
            Return CountOthers(ID, "EntityType = ?", CStr(EntityType))
        End Function

        ''' <summary>
        ''' Sorting is handed to PageOf before the filter, and recordCount is set through the ByRef
        ''' argument.
        ''' </summary>
        Shared Function GetPagingEntityTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLEntityType)
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function

        ''' The client's entity types and those shared by every client (no ClientId).
        Function GetAllEntityTypesPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of EntityType)
            ' clientId fills both placeholders, so a row with no ClientId becomes clientId and
            ' matches. With clientId 5, a shared row gives 5 = 5 and is kept, while a row of
            ' client 7 gives 7 = 5 and is left out.
            Return DataHelper.PageFrom(Of EntityType)("SELECT * FROM EntityType WHERE IFNULL(ClientId, ?) = ? AND Description LIKE ?", jtStartIndex, jtPageSize, recordCount, jtSorting, clientId, clientId, DataHelper.Contains(search))
        End Function

        ''' <summary>
        ''' Returns the first matching row, or the default when none matches.
        ''' </summary>
        Function GetEntityTypebyID(id As Integer) As EntityType
            Return DataHelper.QueryFirst(Of EntityType)("SELECT * FROM EntityType WHERE EntityTypeId = ?", id)
        End Function

        ''' A code or description another type of the client has is not saved (0).
        Function SaveEntityType(objData As EntityType) As Integer
            ' A clash on either the code or the description blocks the save. It is checked among
            ' the client's types and the shared ones, and this record's own id is left out. For
            ' example, renaming type 3 to a description that shared type 9 already has returns 0
            ' without saving.
            If DataHelper.Scalar("SELECT count(*) FROM EntityType WHERE (EntityType = ? OR Description = ?) AND IFNULL(ClientId, ?) = ? AND EntityTypeId <> ?", objData.EntityType, objData.Description, objData.ClientId, objData.ClientId, objData.EntityTypeId) > 0 Then Return 0
            Return DataHelper.Save("EntityType", objData)
        End Function

        ''' <summary>
        ''' True only when DeleteRows reports at least one row removed.
        ''' </summary>
        Function DeleteEntityType(id As Integer) As Boolean
            Return DeleteRows(id) > 0
        End Function
    End Class
End Namespace
