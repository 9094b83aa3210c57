Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLResponseType
        Inherits IdRecord(Of ResponseType)

        Function GetAllResponseTypePaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ResponseType)
            ' Pages only the caller's client and vertical; the two ids fill the condition's
            ' placeholders in order, after the search and paging arguments.
            Return JtPage("ClientId = ? AND VerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId, verticalId)
        End Function

        Function GetResponseTypebyID(ID As Integer) As ResponseType
            Return ById(ID)
        End Function

        ''' 0 where the client's vertical has another response type of that description.
        Function SaveResponseType(clientId As Integer, verticalId As Long, responseTypeData As ResponseType) As Integer
            ' Client and vertical come from the caller, not from the passed object, and are set
            ' before both the duplicate check and the save.
            responseTypeData.ClientId = clientId
            responseTypeData.VerticalId = verticalId
            ' ID <> ? leaves the row itself out, so resaving a response type under its own
            ' description still saves.
            Return If(Rows("ClientId = ? AND VerticalId = ? AND Description = ? AND ID <> ?", clientId, verticalId, responseTypeData.Description, responseTypeData.ID).Any(), 0, CInt(Save(responseTypeData)))
        End Function

        Function DeleteResponseType(ID As Integer) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
