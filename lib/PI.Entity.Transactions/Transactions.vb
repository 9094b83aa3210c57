Namespace PI.Entity.Transactions
    ''' <summary>
    ''' Nothing is assigned here, so a new result has status False and id 0.
    ''' </summary>
    Public Class ServiceResult
        Public Property status As Boolean
        Public Property message As String
        Public Property id As Long
    End Class

    Public Class Entity
        Public Property entityId As Long
        Public Property entityCode As String
        Public Property entityName As String
        Public Property address As String
        Public Property email As String
    End Class

    Public Class Establishment
        Public Property establishmentId As Long
        Public Property entityId As Long
        Public Property establishmentCode As String
        Public Property establishmentName As String
        Public Property address As String
    End Class

    Public Class InspectionDetails
        Public Property establishmentId As Long
        Public Property checklistId As Integer
        Public Property inspectorId As Integer
        Public Property scheduleCode As String
        ''' <summary>
        ''' A non-nullable DateTime, so an unset date reads as DateTime.MinValue, not Nothing.
        ''' </summary>
        Public Property scheduleDate As DateTime
    End Class

    ''' <summary>
    ''' Adds its own key and status text to every inherited inspection field, so it can stand
    ''' wherever InspectionDetails is expected.
    ''' </summary>
    Public Class Schedule
        Inherits InspectionDetails
        Public Property scheduleId As Long
        Public Property status As String
    End Class
End Namespace
