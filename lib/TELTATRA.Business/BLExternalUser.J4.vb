Namespace TELTATRA.Business
    Partial Public Class BLExternalUser
        ''' The login (mail) of the first portal user of the object's entity; empty where it has none.
        Function GetExternalUserLoginIdByObjectId(objectId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT EmailId FROM ExternalUser WHERE EntityId = (SELECT entityId FROM Establishment WHERE establishmentId = ?) ORDER BY ExternalUserId", objectId))
        End Function
    End Class
End Namespace
