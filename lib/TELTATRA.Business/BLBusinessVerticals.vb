Namespace TELTATRA.Business
    Public Class BLBusinessVerticals
        Function GetBusinessVerticalsById(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
            Return DataHelper.QueryFirst(Of PI.Entity.BusinessVerticals)("SELECT * FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId)
        End Function

        ''' Nothing unless the feedback module is enabled.
        Function GetBusinessVerticalsByIDFeedbackModule(clientId As Integer, verticalId As Integer) As PI.Entity.BusinessVerticals
            Return DataHelper.QueryFirst(Of PI.Entity.BusinessVerticals)("SELECT * FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ? AND EnableFeedbackModule", clientId, verticalId)
        End Function

        Function GetBusinessVerticalId(clientId As Integer, verticalId As Integer) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT BusinessVerticalsId FROM BusinessVerticals WHERE ClientId = ? AND VerticalId = ?", clientId, verticalId))
        End Function
    End Class
End Namespace
