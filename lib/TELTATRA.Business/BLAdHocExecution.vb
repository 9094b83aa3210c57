Namespace TELTATRA.Business
    ''' A finding recorded during an inspection outside its checklist, with a status and images (BLAdHocExeImages).
    Public Class BLAdHocExecution
        ''' <summary>
        ''' As the queries join them, dbID_CH_tblAgendamentor holds an inspection's scheduleId and
        ''' dbID_PI_AdHocStatus an AdHocStatusId.
        ''' </summary>
        Property dbID As Long
        Property dbID_CH_tblAgendamentor As Long
        Property dbID_PI_AdHocStatus As Integer
        Property dbDescription As String
        Property dbCreatedUserId As Long
        Property dbCreatedDate As Date?
        Property dbModifiedUserId As Long
        Property dbModifiedDate As Date?

        ''' The new id; 0 where there is no such inspection.
        Shared Function Insert_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long
            ' Refuses an execution whose inspection does not exist.
            If DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ?", objBLAdHocExecution.dbID_CH_tblAgendamentor) Is Nothing Then Return 0
            ' Clearing the id makes Insert add a new row, whose id is returned. The creation date
            ' comes from BaseBusiness, not from the caller.
            objBLAdHocExecution.dbID = 0
            objBLAdHocExecution.dbCreatedDate = BaseBusiness.GetCurrentDateTime()
            Return DataHelper.Insert("AdHocExecution", objBLAdHocExecution)
        End Function

        ''' Status and description change; the id, 0 where no row has it.
        Shared Function Update_AdHocExecution(objBLAdHocExecution As BLAdHocExecution) As Long
            ' Only status, description and the modification fields change; creator and creation
            ' date stay.
            Return If(DataHelper.Execute("UPDATE AdHocExecution SET dbID_PI_AdHocStatus = ?, dbDescription = ?, dbModifiedUserId = ?, dbModifiedDate = ? WHERE dbID = ?", objBLAdHocExecution.dbID_PI_AdHocStatus, objBLAdHocExecution.dbDescription,
                objBLAdHocExecution.dbModifiedUserId, BaseBusiness.GetCurrentDateTime(), objBLAdHocExecution.dbID) > 0, objBLAdHocExecution.dbID, 0)
        End Function

        ''' With its images.
        Shared Function Delete_AdHocExecution(adHocExecutionId As Long) As Boolean
            ' Images go first, so none are left behind for a deleted execution. They are removed
            ' even where the execution itself is absent; only the execution's deletion decides the
            ' result.
            DataHelper.Execute("DELETE FROM AdHocExeImages WHERE dbID_PI_AdHocExecution = ?", adHocExecutionId)
            Return DataHelper.Execute("DELETE FROM AdHocExecution WHERE dbID = ?", adHocExecutionId) > 0
        End Function

        Shared Function Get_AdHocStatus() As List(Of AdHocStatus)
            ' In id order.
            Return DataHelper.Query(Of AdHocStatus)("SELECT * FROM AdHocStatus ORDER BY AdHocStatusId")
        End Function
    End Class
End Namespace
