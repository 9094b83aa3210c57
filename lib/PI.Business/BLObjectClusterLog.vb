Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' IdRecord supplies the Rows, JtPage and Save used here for ObjectClusterLog rows.
    ''' </summary>
    Public Class BLObjectClusterLog
        Inherits IdRecord(Of ObjectClusterLog)

        ''' active: the object's current log only, else its whole history.
        Function GetAllObjectClusterLogPaging(establishmentID As Long, Search As String, active As Boolean, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ObjectClusterLog)
            ' With active True a row needs Active. With active False, NOT False is true and every
            ' log of the establishment matches; Search and paging go on to JtPage.
            Return JtPage("EstablishmentID = ? AND (Active OR NOT ?)", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, establishmentID, active)
        End Function

        Function GetObjectClusterLogById(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Integer) As ObjectClusterLog
            Return Rows("ID = ? AND ClientID = ? AND VerticalID = ?", ID, ClientID, VerticalID).FirstOrDefault()
        End Function

        ''' For an object of the client (else 0); a new log becomes the object's current (active) one.
        Function SaveAchievedPoints(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, objData As ObjectClusterLog) As Integer
            ' An object that is missing or belongs to another client returns 0 before anything is
            ' written.
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ?", objData.EstablishmentID, ClientID) = 0 Then Return 0
            ' Client and vertical always come from the caller, overriding whatever objData
            ' carried.
            objData.ClientID = ClientID
            objData.VerticalID = VerticalID
            ' Updates (ID other than 0) keep the Active and LogDate they were given.
            If objData.ID = 0 Then
                ' The object's earlier logs are deactivated before the insert, so the new log is
                ' the object's only active one once saved.
                DataHelper.Execute("UPDATE ObjectClusterLog SET Active = 0 WHERE EstablishmentID = ?", objData.EstablishmentID)
                objData.Active = True
                objData.LogDate = BaseBusiness.GetCurrentDateTime()
            End If
            Return Save(objData)
        End Function

        Function GetEstablishmentName(establishmentId As Integer) As String
            Return DataHelper.Scalar("SELECT establishmentName FROM Establishment WHERE establishmentId = ?", establishmentId)
        End Function
    End Class
End Namespace
