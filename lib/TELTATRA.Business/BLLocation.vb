Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLLocation
        Inherits IdRecord(Of Location)

        Function GetLocationbyID(ID As Long) As Location
            Return ById(ID)
        End Function

        ''' Returns the id; 0 where the client has another location of that description.
        Function SaveLocation(obj As Location) As Long
            Return If(Rows("ClientId = ? AND Description = ? AND ID <> ?", obj.ClientId, obj.Description, obj.ID).Any(), 0, Save(obj))
        End Function

        Function GetAllLocationsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of Location)
            Return JtPage("1", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function DeleteLocation(ID As Long) As Boolean
            Return Delete(ID)
        End Function

        ''' The client's location address at the postal code, else the code and its locality.
        Function GetLocationAddress(clientID As Integer, PostalID As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT ifnull((SELECT Address FROM Location WHERE ClientId = ? AND PostalCodeId = ? ORDER BY ID), Code || ' ' || ifnull(Locality, '')) FROM PostalCode WHERE PostalCodeId = ?", clientID, PostalID, PostalID))
        End Function
    End Class
End Namespace
