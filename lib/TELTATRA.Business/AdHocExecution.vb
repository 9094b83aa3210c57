Namespace TELTATRA.Business
    ''' An ad hoc execution with its status's description and its images.
    Public Class AdHocExecution
        Inherits BLAdHocExecution
        Property StatusDescription As String
        Property Images As List(Of BLAdHocExeImages)

        ''' Nothing where no row has the id.
        Shared Function getAdHocExecution(adHocExecutionId As Long) As AdHocExecution
            getAdHocExecution = DataHelper.QueryFirst(Of AdHocExecution)("SELECT x.*, Description AS StatusDescription FROM AdHocExecution x LEFT JOIN AdHocStatus ON AdHocStatusId = dbID_PI_AdHocStatus WHERE dbID = ?", adHocExecutionId)
            If getAdHocExecution IsNot Nothing Then getAdHocExecution.Images = DataHelper.Query(Of BLAdHocExeImages)("SELECT * FROM AdHocExeImages WHERE dbID_PI_AdHocExecution = ? ORDER BY dbID", adHocExecutionId)
        End Function

        ''' The inspection's ad hoc executions.
        Shared Function getAdHocExeIdList(agendamentorId As Long) As List(Of Long)
            Return DataHelper.Query(Of BLAdHocExecution)("SELECT dbID FROM AdHocExecution WHERE dbID_CH_tblAgendamentor = ? ORDER BY dbID", agendamentorId).Select(Function(execution) execution.dbID).ToList()
        End Function
    End Class
End Namespace
