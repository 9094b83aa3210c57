Namespace PI.Business
    Partial Public Class BLExternalUsers
        ''' The contact's portal password was given to him and not changed yet.
        Function IsForceChangePasswordContact(contactId As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM ExternalUser WHERE ContactId = ? AND PasswordChangedDate IS NULL", contactId) > 0
        End Function
    End Class
End Namespace
