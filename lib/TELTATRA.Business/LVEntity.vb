Namespace TELTATRA.Business
    ''' <summary>
    ''' An entity's id and name with two counts: Inspections and Approved.
    ''' </summary>
    Public Class LVEntity
        Property entityId As Long
        Property entityName As String
        Property Inspections As Integer
        Property Approved As Integer
    End Class
End Namespace
