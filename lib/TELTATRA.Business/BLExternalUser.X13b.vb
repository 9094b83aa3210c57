Namespace TELTATRA.Business
    Partial Public Class BLExternalUser
        ''' The portal's users of the type (0: any) whose name or e-mail contains the text.
        Function GetPortalUsers(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, userType As Integer, searchText As String) As List(Of BLExternalUser)
            Return DataHelper.Page(Of BLExternalUser)("SELECT * FROM ExternalUser WHERE (? = 0 OR UserType = ?) AND ifnull(Name, '') || ' ' || ifnull(EmailId, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", userType, userType, DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
