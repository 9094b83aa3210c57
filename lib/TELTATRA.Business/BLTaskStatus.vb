Namespace TELTATRA.Business
    Public Class BLTaskStatus
        Inherits IdRecord(Of TM_TaskStatus)

        Function GetAllTaskStatusPaging(clientId As Integer, verticalId As Long, componentType As String, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of TM_TaskStatus)
            ' This filters by client and vertical. A componentType of Nothing or empty matches
            ' every type, because ifnull turns Nothing into '' and '' is in the IN list; otherwise
            ' only rows whose ComponentType equals it match. jtStartIndex goes to JtPage unchanged
            ' as the row offset. The three trailing values bind the placeholders in order.
            Return JtPage("ClientID = ? AND VerticalId = ? AND ifnull(?, '') IN ('', ComponentType)", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId, verticalId, componentType)
        End Function

        Function GetTaskStatusbyID(id As Integer) As TM_TaskStatus
            Return ById(id)
        End Function

        Function SaveTaskStatus(taskStatus As TM_TaskStatus) As Long
            Return Save(taskStatus)
        End Function

        Function DeleteTaskStatus(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class

    ''' <summary>
    ''' Row type handled by BLTaskStatus. ClientID, VerticalId and ComponentType are the columns
    ''' GetAllTaskStatusPaging filters on.
    ''' </summary>
    Public Class TM_TaskStatus
        Property ID As Long
        Property ClientID As Integer
        Property VerticalId As Long
        Property ComponentType As String
        Property Description As String
    End Class
End Namespace
