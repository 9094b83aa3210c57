Imports PI.EscalationBusiness

Namespace TELTATRA.Business
    ''' What the task notifications read: an inspection's product, object and inspector, and the mail addresses of those to tell.
    Public Class BLCommon
        Function GetProductId(scheduleId As Long) As NotificationBasicDetails
            Return DataHelper.QueryFirst(Of NotificationBasicDetails)("SELECT productId AS ProductID, establishmentId AS ObjectID, inspectorId AS InspectorID FROM Schedule WHERE scheduleId = ?", scheduleId)
        End Function

        ''' The object's main contact: the object's own mail address.
        Function GetTOContactEmailId(objectId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT email FROM Establishment WHERE establishmentId = ?", objectId))
        End Function

        ''' The object's contacts, for the copy.
        Function GetCCContactEmailId(objectId As Long) As String
            Return String.Join(",", DataHelper.Query(Of BLContacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ifnull(dbEmail, '') <> ''", objectId, "O").Select(Function(contact) contact.dbEmail))
        End Function

        ''' The task's owner: a contact where isShowContactUsers, else a user.
        Function GetAssigendEmailId(ownerId As Long, isShowContactUsers As Boolean) As String
            Return Convert.ToString(DataHelper.Scalar(If(isShowContactUsers, "SELECT dbEmail FROM Contacts WHERE dbID = ?", "SELECT Email FROM Users WHERE UserId = ?"), ownerId))
        End Function

        Function GetInspectorEmailId(inspectorId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Email FROM Users WHERE UserId = ?", inspectorId))
        End Function
    End Class
End Namespace
