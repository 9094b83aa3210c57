Namespace TELTATRA.Business
    Public Class BLCheckListExeResultObser
        Property dbID As Long
        Property dbResultId As Long
        Property dbObservationText As String

        Function GetExecutionResultObservation(resultId As Long) As List(Of BLCheckListExeResultObser)
            ' Gives every observation of the result. An unknown id gives an empty list.
            Return DataHelper.Query(Of BLCheckListExeResultObser)("SELECT * FROM CheckListExeResultObser WHERE dbResultId = ?", resultId)
        End Function

        Function SaveCheckListResultObservation(item As BLCheckListExeResultObser) As Long
            ' Gives the id Save returns for the row.
            Return DataHelper.Save("CheckListExeResultObser", item)
        End Function

        Function DeleteCheckListResultObservation(observationId As Long) As Boolean
            ' True only where a row with that id was removed.
            Return DataHelper.Execute("DELETE FROM CheckListExeResultObser WHERE dbID = ?", observationId) > 0
        End Function
    End Class
End Namespace
