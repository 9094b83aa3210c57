Namespace TELTATRA.Business
    Public Class BLObservationDetails
        Inherits ConfigRecord(Of BLObservationDetails)
        Property ObservationDetailsId As Long
        Property ObservationId As Long
        Property Description As String

        Function InsertObservationDetails(poObservation As BLObservationDetails) As String
            ' The Boolean duplicate result becomes a count of 1 or 0 for SaveMessage; the check is
            ' scoped to the parent observation, so one description may appear under several
            ' observations.
            Return SaveMessage(poObservation, If(CheckDuplicateObservations(poObservation.Description, poObservation.ObservationDetailsId, poObservation.ObservationId), 1, 0))
        End Function

        Function UpdateObservationDetails(poObservation As BLObservationDetails) As String
            ' Shares the insert path and its duplicate check.
            Return InsertObservationDetails(poObservation)
        End Function

        Shared Function GetAllObservationDetails(ObservationId As Long) As List(Of BLObservationDetails)
            Return Rows("ObservationId = ?", ObservationId)
        End Function

        Function DeleteObservationDetails(ObservationDetailID As Long, ObservationID As Long) As String
            ' Both ids must match, so a detail id given with the wrong observation deletes
            ' nothing.
            Return DeleteWhere("ObservationDetailsId = ? AND ObservationId = ?", ObservationDetailID, ObservationID)
        End Function

        Function GetObservationDetailsPagingData(ObservationId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLObservationDetails)
            ' Queries the table directly so the page is limited to one observation and to
            ' descriptions matching filterContition; no sorting is passed.
            Return DataHelper.Page(Of BLObservationDetails)("SELECT * FROM ObservationDetails WHERE ObservationId = ? AND Description LIKE ?", pageIndex, pageSize, recordCount, Nothing, ObservationId, DataHelper.Contains(filterContition))
        End Function

        Shared Function GetObservationDetails(ObservationDetailId As Long) As List(Of BLObservationDetails)
            Return ById(ObservationDetailId)
        End Function

        Shared Function CheckDuplicateObservations(StrValue As String, CurrenID As Integer, MastObservationId As Integer) As Boolean
            ' CurrenID is excluded so the row being saved is not counted against itself.
            Return CountOthers(CurrenID, "Description = ? AND ObservationId = ?", StrValue, MastObservationId) > 0
        End Function
    End Class
End Namespace
