Namespace TELTATRA.Business
    ''' <summary>
    ''' Checklist rows joined to their product rows.
    ''' </summary>
    Public Class BLServiceTypesPI
        Property checklistId As Long
        Property checklistName As String
        Property PIServiceTypeId As Long
        Property Description As String

        Shared Function GetAllServiceTypesPI() As List(Of BLServiceTypesPI)
            ' The inner join drops every checklist whose PIServiceTypeId matches no PIServiceTypes
            ' row, NULL ones included.
            Return DataHelper.Query(Of BLServiceTypesPI)("SELECT * FROM Checklist JOIN PIServiceTypes ON PIServiceTypesId = PIServiceTypeId")
        End Function
    End Class
End Namespace
