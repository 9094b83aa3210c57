Namespace TELTATRA.Business
    Partial Public Class BLPIServiceTypes
        Shared Function GetAllPIDepartment() As List(Of BLPIDepartment)
            Return GetDepartmentByDesc("")
        End Function

        Shared Function GetDepartmentByDesc(description As String) As List(Of BLPIDepartment)
            Return DataHelper.Query(Of BLPIDepartment)("SELECT * FROM PIDepartment WHERE ifnull(Description, '') LIKE ? ORDER BY Description", DataHelper.Contains(description))
        End Function
    End Class
End Namespace
