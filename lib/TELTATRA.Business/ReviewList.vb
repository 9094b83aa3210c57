Namespace TELTATRA.Business
    ''' Activities accepted together under a review activity, with the status (empty: Accepted) and comments they take.
    Public Class ReviewList
        Property ReviewAllActivityID As Long
        Property StatusCode As String
        Property Comments As String
        Property ActivityIDs As List(Of Long)
    End Class
End Namespace
