Namespace PI.Business
    ''' What users changed in a client's records (table ChangeLog).
    Public Class BLChangeLog
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.ChangeLog)

        ''' Dated now unless its date is given.
        Function SaveChangeLog(changeLog As PI.Entity.ChangeLog) As Long
            changeLog.ChangedDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime(changeLog.ChangedDate)
            Return Save(changeLog)
        End Function

        ''' An empty tableName: the changes of every table.
        Function GetAllChangeLogPaging(clientId As Integer, search As String, pTableName As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ChangeLog)
            Return JtPage("ClientId = ? AND ifnull(?, '') IN ('', TableName)", search, jtStartIndex, jtPageSize, If(jtSorting, "ChangedDate DESC"), recordCount, clientId, pTableName)
        End Function
    End Class
End Namespace
