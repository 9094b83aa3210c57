Namespace TELTATRA.Business
    Public Class BLCheckListExeResultObser
        Property dbID As Long
        Property dbResultId As Long
        Property dbObservationText As String

        Function GetExecutionResultObservation(id As Long) As List(Of BLCheckListExeResultObser)
            Return DataHelper.Query(Of BLCheckListExeResultObser)("SELECT * FROM CheckListExeResultObser WHERE dbResultId = ?", id)
        End Function

        Function SaveCheckListResultObservation(item As BLCheckListExeResultObser) As Long
            Return DataHelper.Save("CheckListExeResultObser", item)
        End Function

        Function DeleteCheckListResultObservation(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM CheckListExeResultObser WHERE dbID = ?", id) > 0
        End Function
    End Class
End Namespace
