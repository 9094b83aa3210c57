Namespace TELTATRA.Business
    ''' A status a PE (a project's object, PEId) was given: when, by whom, and why.
    Public Class BLPEhistory
        Property PEhistoryId As Long
        Property PEId As Long
        Property PEStatusId As Long
        Property Description As String
        Property Comment As String
        Property ChangedDate As Date
        Property UserId As Long
        Property UserName As String

        ''' The latest first.
        Shared Function getPEHistory(PEid As Integer) As List(Of BLPEhistory)
            Return DataHelper.Query(Of BLPEhistory)("SELECT h.*, Description, UserName FROM PEhistory h LEFT JOIN PEStatus USING (PEStatusId) LEFT JOIN Users USING (UserId) WHERE PEId = ? ORDER BY ChangedDate DESC, PEhistoryId DESC", PEid)
        End Function
    End Class
End Namespace
