Imports PI.Entity

Namespace TELTATRA.Business
    ''' <summary>
    ''' Combinations are kept per client and vertical, and each owns detail rows, which are removed
    ''' before the combination itself.
    ''' </summary>
    Public Class BLCriticalCombinations
        Inherits IdRecord(Of CriticalCombinations)

        Function GetAllCriticalCombinationsPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CriticalCombinations)
            ' The client and vertical bind, in order, to the two placeholders of the condition
            ' given to JtPage.
            Return JtPage("ClientId = ? AND VerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId, verticalId)
        End Function

        Function GetCriticalCombinationbyId(ID As Long) As CriticalCombinations
            Return ById(ID)
        End Function

        Function SaveCriticalCombinations(clientId As Integer, verticalId As Integer, objData As CriticalCombinations) As Long
            ' The client and vertical come from the arguments and overwrite what the object
            ' carried, before the duplicate check uses them.
            objData.ClientId = clientId
            objData.VerticalId = verticalId
            ' Any row with the same description and another ID refuses the save with 0. A new
            ' record's ID goes through the same comparison.
            Return If(Rows("ClientId = ? AND VerticalId = ? AND Description = ? AND ID <> ?", clientId, verticalId, objData.Description, objData.ID).Any(), 0, Save(objData))
        End Function

        Function DeleteCriticalCombinations(ID As Long) As Boolean
            ' Details are deleted first so none is left pointing at a removed combination. This
            ' delete runs even when the combination does not exist.
            DataHelper.Execute("DELETE FROM CriticalCombinationsDetails WHERE CriticalCombinationsId = ?", ID)
            Return Delete(ID)
        End Function
    End Class

    Public Class BLCriticalCombinationsDetails
        Inherits IdRecord(Of CriticalCombinationsDetails)

        Function GetAllCriticalCombinationsDetailsPaging(ID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CriticalCombinationsDetails)
            ' An empty search means only the parent combination narrows the rows.
            Return JtPage("CriticalCombinationsId = ?", "", jtStartIndex, jtPageSize, jtSorting, RecordCount, ID)
        End Function

        ''' 0 where the combination is missing or has this question and result.
        Function SaveCriticalCombinationsDetails(objData As CriticalCombinationsDetails) As Long
            ' A Nothing description is stored as "".
            objData.Description = If(objData.Description, "")
            ' OrElse runs the duplicate query only once the parent combination is found. A
            ' duplicate has the same checklist question and result type under another ID.
            Return If(New BLCriticalCombinations().GetCriticalCombinationbyId(objData.CriticalCombinationsId) Is Nothing OrElse
                Rows("CriticalCombinationsId = ? AND ChecklistConfigId = ? AND ResultTypeId = ? AND ID <> ?", objData.CriticalCombinationsId, objData.ChecklistConfigId, objData.ResultTypeId, objData.ID).Any(), 0, Save(objData))
        End Function

        Function DeleteCriticalCombinationsDetails(ID As Long) As Boolean
            Return Delete(ID)
        End Function
    End Class

    Public Class BLChecklistResultType
        Inherits IdRecord(Of ChecklistResultType)

        Function GetAllResultTypePaging(serviceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ChecklistResultType)
            ' No search is applied; only the service type narrows the rows.
            Return JtPage("ServiceTypeId = ?", "", jtStartIndex, jtPageSize, jtSorting, RecordCount, serviceTypeId)
        End Function

        Function SaveResultType(objData As ChecklistResultType) As Long
            ' The description must be unique within the service type, with the result type's own
            ' ID left out.
            Return If(Rows("ServiceTypeId = ? AND Description = ? AND ID <> ?", objData.ServiceTypeId, objData.Description, objData.ID).Any(), 0, Save(objData))
        End Function

        Function DeleteResultType(resultTypeId As Long) As Boolean
            Return Delete(resultTypeId)
        End Function

        Function GetResultDescriptionDetails(checklistId As Long, result As String) As PI_ResultDescription
            ' The row is found by checklist and result text, not by id.
            Return DataHelper.QueryFirst(Of PI_ResultDescription)("SELECT * FROM PI_ResultDescription WHERE ChecklistId = ? AND Result = ?", checklistId, result)
        End Function
    End Class
End Namespace
