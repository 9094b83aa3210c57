Namespace TELTATRA.Business
    ''' <summary>
    ''' Civil status lookup rows, read and written through inherited ConfigRecord members.
    ''' </summary>
    Public Class BLCivilStatus
        Inherits ConfigRecord(Of BLCivilStatus)
        Property CivilStatusId As Long
        Property Description As String

        Function GetAllCivilStatus() As List(Of BLCivilStatus)
            ' '1' is true for every row, so this lists all statuses ordered by description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function InsertCivilStatus(item As BLCivilStatus) As String
            ' Insert and update share this path: the CountOthers result for the same description
            ' goes to SaveMessage along with the item.
            Return SaveMessage(item, CheckDuplicationForCivilStatus(item.Description, item.CivilStatusId))
        End Function

        Function UpdateCivilStatus(item As BLCivilStatus) As String
            Return InsertCivilStatus(item)
        End Function

        Function GetCivilStatus(CivilStatusId As Long) As List(Of BLCivilStatus)
            Return ById(CivilStatusId)
        End Function

        Function DeleteCivilStatus(CivilStatusID As Long) As String
            Return DeleteRecord(CivilStatusID)
        End Function

        Function FilterCivilStatus(description As String) As List(Of BLCivilStatus)
            ' Unlike GetAllCivilStatus, no ORDER BY is added here.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Function CheckDuplicationForCivilStatus(description As String, civilstatusId As Integer) As Integer
            Return CountOthers(civilstatusId, "Description = ?", description)
        End Function

        Function GetPagingCivilStatus(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCivilStatus)
            ' Paged and sorted on Description; filterCondition reaches PageOf unchanged.
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function
    End Class
End Namespace
