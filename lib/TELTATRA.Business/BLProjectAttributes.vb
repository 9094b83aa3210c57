Namespace TELTATRA.Business
    ''' <summary>
    ''' A project attribute that holds only a Description; every member is Shared, and a save counts
    ''' another row with the same Description as a clash.
    ''' </summary>
    Public Class BLProjectAttributes
        Inherits ConfigRecord(Of BLProjectAttributes)
        Property ProjectAttributesId As Long
        Property Description As String

        Shared Function GetAllProjectAttributes() As List(Of BLProjectAttributes)
            ' The condition 1 is always true, so every attribute comes back, in no set order.
            Return Rows("1")
        End Function

        Shared Function InsertProjectAttribute(projectattributeEntity As BLProjectAttributes) As String
            Return SaveMessage(projectattributeEntity, CheckDuplicationForProjectAttribute(projectattributeEntity.Description, projectattributeEntity.ProjectAttributesId))
        End Function

        Shared Function UpdateProjectAttribute(projectattributeEntity As BLProjectAttributes) As String
            ' Update reuses the insert path; the id in the entity tells them apart.
            Return InsertProjectAttribute(projectattributeEntity)
        End Function

        Shared Function GetProjectAttribute(ProjectAttributeId As Long) As List(Of BLProjectAttributes)
            Return ById(ProjectAttributeId)
        End Function

        Shared Function DeleteProjectAttribute(ProjectAttributeId As Long) As String
            Return DeleteRecord(ProjectAttributeId)
        End Function

        Shared Function FilterProjectAttribute(description As String) As List(Of BLProjectAttributes)
            ' Matches the text anywhere in Description.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForProjectAttribute(description As String, ProjectAttributeId As Integer) As Integer
            ' The row's own id is left out of the count, so re-saving an unchanged attribute is
            ' not a clash.
            Return CountOthers(ProjectAttributeId, "Description = ?", description)
        End Function

        Shared Function GetPagingProjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLProjectAttributes)
            ' Passing Nothing leaves the order to PageOf.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
