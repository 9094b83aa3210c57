Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        Function CheckInspectionCreatedForObject(objectId As Long) As Long
            ' Counts the object's schedules of every status, completed ones included.
            Return CLng(DataHelper.Scalar("SELECT count(*) FROM Schedule WHERE establishmentId = ?", objectId))
        End Function
    End Class
End Namespace
