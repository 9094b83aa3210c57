Namespace TELTATRA.Business
    Public Class BLObjectInspectionHistory

    End Class
End Namespace
