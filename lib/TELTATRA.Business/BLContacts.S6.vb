Namespace TELTATRA.Business
    Partial Public Class BLContacts
        Property dbIsMainContact As Boolean

        ''' The parent's main contacts but contactId.
        Function CheckIsMainContactInfo(p_strType As String, pParentID As Long, contactId As Integer) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM Contacts WHERE dbType = ? AND dbParentId = ? AND dbID <> ? AND dbIsMainContact", p_strType, pParentID, contactId)
        End Function

        Function updateIsMainContactinfoToFalse(p_strType As String, pParentID As Long) As Boolean
            Return DataHelper.Execute("UPDATE Contacts SET dbIsMainContact = 0 WHERE dbType = ? AND dbParentId = ? AND dbIsMainContact", p_strType, pParentID) > 0
        End Function
    End Class
End Namespace
