Namespace TELTATRA.Business
    Public Class BLEntity
        ''' The inspections of the entity's objects: its type may change only while there are none.
        Function ValidateModifyEntityType(entityId As Long) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE entityId = ?", entityId)
        End Function
    End Class
End Namespace
