Namespace TELTATRA.Business
    Public Class BLObservation
        Inherits ConfigRecord(Of BLObservation)
        Property ObservationId As Long
        Property ID_Product As Long
        Property Description As String

        Shared Function GetObservations(productId As Integer) As List(Of BLObservation)
            Return Rows("ID_Product = ?", productId)
        End Function

        Shared Function InsertObservation(poObservation As BLObservation) As String
            ' The duplicate count covers other observations with the same description across every
            ' product, since the condition has no ID_Product; SaveMessage receives it together
            ' with the observation.
            Return SaveMessage(poObservation, CheckDuplicationForObservation(poObservation.Description, poObservation.ObservationId))
        End Function

        Shared Function UpdateObservation(poObservation As BLObservation) As String
            ' Updates take the insert path, so both get the same duplicate check.
            Return InsertObservation(poObservation)
        End Function

        Shared Function GetObservation(ObservationId As Long) As List(Of BLObservation)
            Return ById(ObservationId)
        End Function

        Shared Function DeleteObservation(ObservationStatusID As Long) As String
            ' Details that point at the observation are deleted first, so none is left referring
            ' to a removed observation.
            DataHelper.Execute("DELETE FROM ObservationDetails WHERE ObservationId = ?", ObservationStatusID)
            Return DeleteRecord(ObservationStatusID)
        End Function

        Shared Function FilterObservation(description As String) As List(Of BLObservation)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForObservation(description As String, ObservationId As Integer) As Integer
            Return CountOthers(ObservationId, "Description = ?", description)
        End Function

        Shared Function GetPagingObservation(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLObservation)
            ' Nothing is passed for the sorting, unlike the address type paging, which forwards
            ' its Sorting argument.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function

        Shared Function IDExistInCheckListConfiquration(p_ObserID As Long) As Boolean
            ' The query yields a row only where some checklist configuration names the
            ' observation, so any match gives True.
            Return DataHelper.Scalar("SELECT 1 FROM CheckListConfig WHERE ObservationId = ?", p_ObserID) IsNot Nothing
        End Function

        Shared Function GetObservationsConfiq() As List(Of BLObservation)
            ' The condition 1 holds for every row and is there only to carry the ORDER BY.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
