Namespace TELTATRA.Business
    ''' An inspection (table Schedule) as the devices send it.
    Public Class InspectionDetails
        Property scheduleId As Long
        Property clientId As Integer
        Property verticalId As Integer
        Property establishmentId As Long
        Property checklistId As Long
        Property productId As Integer
        Property requestTypeId As Integer
        Property inspectorId As Integer
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property startTime As Date?
        Property endTime As Date?
        Property status As String
        Property Observation As String
        Property UpdatedBy As Integer
    End Class

    Public Class BLInspectionDetails
        ''' Saves the inspection of one of the client's objects (new while scheduleId is 0, then Scheduled); Nothing where the object or the inspection is not the client's.
        Function SaveInspectionDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, loData As InspectionDetails) As InspectionDetails
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ?", loData.establishmentId, clientId) = 0 OrElse
                DataHelper.Scalar("SELECT ? <> 0 AND NOT EXISTS (SELECT 1 FROM Schedule WHERE scheduleId = ? AND clientId = ?)", loData.scheduleId, loData.scheduleId, clientId) = 1 Then Return Nothing
            loData.clientId = clientId : loData.verticalId = verticalId : loData.UpdatedBy = userId
            loData.status = If(loData.status, "Scheduled")
            loData.scheduleId = DataHelper.Save("Schedule", loData)
            Return loData
        End Function
    End Class
End Namespace
