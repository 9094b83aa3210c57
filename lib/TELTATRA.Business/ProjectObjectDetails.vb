Namespace TELTATRA.Business
    Public Class ProjectObjectDetails
        Property ScheduleId As Long
        Property ProjectId As Long
        Property ProjectName As String
        Property ProjectObjectId As Long
        Property ProjectObjectName As String
        Property Address As String
        Property ChecklistName As String
        Property Technician As String
        Property ScheduleDate As Date?
        Property Status As String

        Function GetProjectScheduleDetails(scheduleId As Integer) As ProjectObjectDetails
            ' The select list relies on the tables and aliases that BLAgendamentor.Joins brings
            ' in, and the scheduleId condition is appended right after that fragment. The
            ' instance's own properties are ignored; a new object is built from the first row.
            Return DataHelper.QueryFirst(Of ProjectObjectDetails)("SELECT scheduleId, v.entityId AS ProjectId, entityName AS ProjectName, establishmentId AS ProjectObjectId, establishmentName AS ProjectObjectName, o.address, checklistName, technician, scheduleDate, status" &
                BLAgendamentor.Joins & "scheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
