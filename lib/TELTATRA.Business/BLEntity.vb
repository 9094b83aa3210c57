Namespace TELTATRA.Business
    Public Class BLEntity
        ''' The inspections of the entity's objects: its type may change only while there are none.
        Function ValidateModifyEntityType(id As Long) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE entityId = ?", id)
        End Function
    End Class
End Namespace
