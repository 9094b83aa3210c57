Namespace TELTATRA.Business
    ''' <summary>
    ''' Client type lookup rows; every insert and update overload ends in InsertClientTypesData.
    ''' </summary>
    Public Class BLClientType
        Inherits ConfigRecord(Of BLClientType)
        Property ClientTypeId As Long
        Property Description As String

        Function GetAllClientTypes() As List(Of BLClientType)
            ' '1' is true for every row, so all types come back ordered by description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function InsertClientTypes(clientEntity As BLClientType) As String
            ' Nothing is passed for the ByRef key, so no message key reaches the caller;
            ' SaveRecord's result comes back as a String instead.
            Return InsertClientTypesData(clientEntity, Nothing)
        End Function

        Function InsertClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
            ' The CountOthers result for the same description goes to SaveRecord together with the
            ' caller's messageKey.
            Return SaveRecord(clientEntity, CheckDuplicationForClientType(clientEntity.Description, clientEntity.ClientTypeId), messageKey)
        End Function

        Function UpdateClientTypes(clientEntity As BLClientType) As String
            Return InsertClientTypesData(clientEntity, Nothing)
        End Function

        Function UpdateClientTypesData(clientEntity As BLClientType, ByRef messageKey As String) As String
            Return InsertClientTypesData(clientEntity, messageKey)
        End Function

        Function GetClientType(ClientTypeId As Long) As BLClientType
            ' FirstOrDefault gives Nothing when no type has the id.
            Return ById(ClientTypeId).FirstOrDefault()
        End Function

        Function DeleteClientTypes(ClientTypeId As Long) As String
            Return DeleteRecord(ClientTypeId)
        End Function

        Function FilterClientType(description As String) As List(Of BLClientType)
            ' Matches descriptions through DataHelper.Contains, with no ORDER BY.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Function CheckDuplicationForClientType(description As String, clienttypeId As Integer) As Integer
            Return CountOthers(clienttypeId, "Description = ?", description)
        End Function

        Function GetPagingClientType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLClientType)
            ' Unlike civil statuses, the caller picks the sort column through Sorting.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function
    End Class
End Namespace
