Namespace TELTATRA.Business
    ''' <summary>
    ''' One inspection's Schedule row with the names of its checklist, object and technician; each
    ''' column fills the property of the same name.
    ''' </summary>
    Public Class BLInspectionInfo
        Property scheduleId As Long
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property startTime As Date?
        Property endTime As Date?
        Property status As String
        Property InspectionResult As String
        Property price As Decimal
        Property vatPercent As Decimal
        Property checklistId As Long
        Property checklistName As String
        Property establishmentId As Long
        Property establishmentName As String
        Property inspectorId As Long
        Property EmployeeName As String

        ''' <summary>
        ''' The LEFT JOINs keep the inspection when it has no checklist, object or technician, and
        ''' leave that name Nothing; the method reads nothing of its own instance.
        ''' </summary>
        Function GetInspectionInfo(scheduleId As Long) As BLInspectionInfo
            Return DataHelper.QueryFirst(Of BLInspectionInfo)("SELECT s.*, checklistName, establishmentName, EmployeeName FROM Schedule s LEFT JOIN Checklist USING (checklistId) LEFT JOIN Establishment USING (establishmentId) LEFT JOIN Users ON UserId = inspectorId WHERE scheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
