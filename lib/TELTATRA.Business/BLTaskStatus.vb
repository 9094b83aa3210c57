Namespace TELTATRA.Business
    Public Class BLTaskStatus
        Inherits IdRecord(Of TM_TaskStatus)

        Function GetAllTaskStatusPaging(cl As Integer, v As Long, type As String, q As String, i As Integer, n As Integer, o As String, ByRef c As Long) As List(Of TM_TaskStatus)
            Return JtPage("ClientID = ? AND VerticalId = ? AND ifnull(?, '') IN ('', ComponentType)", q, i, n, o, c, cl, v, type)
        End Function

        Function GetTaskStatusbyID(id As Integer) As TM_TaskStatus
            Return ById(id)
        End Function

        Function SaveTaskStatus(o As TM_TaskStatus) As Long
            Return Save(o)
        End Function

        Function DeleteTaskStatus(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class

    Public Class TM_TaskStatus
        Property ID As Long
        Property ClientID As Integer
        Property VerticalId As Long
        Property ComponentType As String
        Property Description As String
    End Class
End Namespace
