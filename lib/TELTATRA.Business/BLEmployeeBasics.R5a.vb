Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        ''' The inspectors of the object's inspections.
        Function GetObjectWiseEmployee(ProjectObjectId As Integer) As List(Of BLEmployeeBasics)
            Return Rows("UserId IN (SELECT inspectorId FROM Schedule WHERE establishmentId = ?)", ProjectObjectId)
        End Function
    End Class
End Namespace
