Namespace TELTATRA.Business
    ''' How often an object is inspected with a checklist (table PeriodicInspection).
    Public Class PeriodicInspection
        Property PeriodicInspectionId As Long
        Property ClientId As Integer
        Property EstablishmentId As Long
        Property ChecklistId As Long
        Property IntervalMonths As Integer
        Property NextDate As DateTime?
        Property UserId As Integer
    End Class
End Namespace
