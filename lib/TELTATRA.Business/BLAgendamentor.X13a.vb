Namespace TELTATRA.Business
    ''' The iPad's names of the inspection's columns; the service is the checklist.
    Partial Public Class BLAgendamentor
        Property StatusID As Integer

        Property dbAgendamentorStatusId As Integer
            Get
                Return StatusID
            End Get
            Set(value As Integer)
                StatusID = value
            End Set
        End Property

        Property dbProjectId As Long
            Get
                Return entityId
            End Get
            Set(value As Long)
                entityId = value
            End Set
        End Property

        Property dbProjectObjectId As Long
            Get
                Return establishmentId
            End Get
            Set(value As Long)
                establishmentId = value
            End Set
        End Property

        Property dbProjectServiceId As Integer
            Get
                Return checklistId
            End Get
            Set(value As Integer)
                checklistId = value
            End Set
        End Property

        Property dbScheduleDate As Date
            Get
                Return scheduleDate
            End Get
            Set(value As Date)
                scheduleDate = value
            End Set
        End Property

        Property dbReferenceNumber As String
            Get
                Return scheduleCode
            End Get
            Set(value As String)
                scheduleCode = value
            End Set
        End Property

        Property dbTechnicoId As Integer
            Get
                Return inspectorId
            End Get
            Set(value As Integer)
                inspectorId = value
            End Set
        End Property

        Property dbCreatedUserId As Long
            Get
                Return createdBy
            End Get
            Set(value As Long)
                createdBy = value
            End Set
        End Property

        ''' An answer from the iPad opens the unfinished inspection.
        Shared Function UpdateStatusPI_IPad(scheduleId As Integer) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Opened' WHERE scheduleId = ? AND " & Unfinished, scheduleId)
        End Function

        Function GetScheduledProjectsByPaging(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, allInspection As Integer) As List(Of ScheduledProjects)
            Return GetScheduledProjectsWithPaging(technicianId, entityName, dateFrom, dateTo, startIndex, pageSize, recordCount, "", False, 0, 0, allInspection)
        End Function

        ''' The technician's open inspections, all of them.
        Function GetScheduledProjects(technicianId As Integer, entityName As String, dateFrom As Date, dateTo As Date) As List(Of ScheduledProjects)
            Return GetScheduledProjectsWithPaging(technicianId, entityName, dateFrom, dateTo, 0, Integer.MaxValue, 0, "", False, 0, 0, 0)
        End Function

        ''' The technician's unfinished inspections whose reference contains the text.
        Function GeAdHocSchedules(referenceNo As String, technicianId As Integer) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("inspectorId = ? AND ifnull(scheduleCode, '') LIKE ? AND " & Unfinished & " ORDER BY scheduleDate", technicianId, DataHelper.Contains(referenceNo))
        End Function
    End Class
End Namespace
