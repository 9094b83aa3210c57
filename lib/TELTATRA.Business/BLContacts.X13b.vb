Namespace TELTATRA.Business
    Partial Public Class BLContacts
        ''' p_intContactId 0: all the parent's contacts of the type.
        Function GetContacts(p_intPatentId As Long, p_strType As String, p_intContactId As Long) As List(Of BLContacts)
            Return DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ? IN (0, dbID) ORDER BY dbContactName", p_intPatentId, p_strType, p_intContactId)
        End Function
    End Class
End Namespace
