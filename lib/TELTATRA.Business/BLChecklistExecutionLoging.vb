Namespace TELTATRA.Business
    ''' A change of an answer's value in an execution, who made it and when.
    Public Class BLChecklistExecutionLoging
        Property ChecklistExecutionLogingId As Long
        Property ChecklistExecutionId As Long
        Property ChecklistConfigurationId As Long
        Property UserId As Long
        Property OldValue As String
        Property NewValue As String
        Property LogDate As Date?

        ''' Stamps the date where none is given; returns the new id, also set on the item.
        Function InsertChecklistExecutionLoging(ByRef pData As BLChecklistExecutionLoging) As Long
            pData.LogDate = If(pData.LogDate, BaseBusiness.GetCurrentDateTime())
            pData.ChecklistExecutionLogingId = DataHelper.Insert("ChecklistExecutionLoging", pData)
            Return pData.ChecklistExecutionLogingId
        End Function
    End Class
End Namespace
