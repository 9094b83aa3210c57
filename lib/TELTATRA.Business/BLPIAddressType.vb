Namespace TELTATRA.Business
    Public Class BLPIAddressType
        Inherits ConfigRecord(Of BLPIAddressType)
        Property PIAddressTypeId As Long
        Property Description As String

        Shared Function GetAllPIAddressType() As List(Of BLPIAddressType)
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertPiAddressType(item As BLPIAddressType) As Long
            Return SaveRecord(item, CountOthers(item.PIAddressTypeId, "Description = ?", item.Description), "")
        End Function

        Shared Function UpdatePIAddressType(item As BLPIAddressType) As Long
            Return InsertPiAddressType(item)
        End Function

        Shared Function GetPIAddressType(pID As Long) As List(Of BLPIAddressType)
            Return ById(pID)
        End Function

        Shared Function DeletePIAddressType(pId As Long) As String
            Return DeleteRecord(pId)
        End Function
    End Class
End Namespace
