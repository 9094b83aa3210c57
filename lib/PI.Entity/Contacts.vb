Namespace PI.Entity
    Public Class Contacts
        ''' <summary>
        ''' Every member carries the db prefix; dbParentId and dbType are plain values with no link
        ''' enforced here.
        ''' </summary>
        Property dbID As Long
        Property dbParentId As Long
        Property dbType As String
        Property dbContactName As String
        Property dbEmail As String
        Property dbIsMainContact As Boolean
    End Class
End Namespace
