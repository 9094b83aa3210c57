Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLADOConnection
        ''' The count of GetMyInspectionDetails's main inspections: the client's ones of the vertical and entity (0: any) that the user inspects.
        Function GetMyInspectionDetailsCount(clientId As Integer, languageId As Integer, verticalId As Integer, userID As Integer, entityID As Integer) As Long
            Return DataHelper.Scalar("SELECT count(*) FROM ScheduleView WHERE clientId = ? AND ? IN (0, verticalId) AND inspectorId = ? AND ? IN (0, entityId) AND ifnull(parentScheduleId, 0) = 0", clientId, verticalId, userID, entityID)
        End Function

        Function GetCancelProjectDetailsbyId(projectId As Long, clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer) As List(Of PI.Entity.CancelProjectDetails)
            Return DataHelper.Query(Of PI.Entity.CancelProjectDetails)("SELECT e.entityId AS ProjectId, e.CancelReason AS Reason, e.CancelledBy, u.EmployeeName AS CancelledByName, e.CancelledDate " &
                "FROM Entity e LEFT JOIN Users u ON u.UserId = e.CancelledBy WHERE e.entityId = ? AND e.clientId = ? AND e.CancelledDate IS NOT NULL", projectId, clientId)
        End Function

        ''' The project with the date of its audit's inspection and the audit's status and observation.
        Function GetAuditScheduleDetails(projectId As Integer) As PI.Entity.ProjectBasics
            Return DataHelper.QueryFirst(Of PI.Entity.ProjectBasics)("SELECT e.entityId, e.clientId, e.entityCode, e.entityName, e.address, e.email, e.ID_PI_BPMDefinition, s.scheduleDate, a.StatusCode AS status, a.Comments AS Observation " &
                "FROM Entity e LEFT JOIN BPMActivity a ON a.ProjectId = e.entityId AND a.IsAudit AND a.IsActive LEFT JOIN Schedule s ON s.scheduleId = a.ScheduleId WHERE e.entityId = ? ORDER BY a.ID", projectId)
        End Function

        ''' A mail another registration has is not saved (0, errorCode RecordAlreadyExists); a saved registration gets a new link mailed.
        Function SaveRegisteredUsers(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, password As String, ByRef errorCode As String) As Long
            If DataHelper.Scalar("SELECT count(*) FROM UserRegistration WHERE Email = ? AND ID <> ?", email, ID) > 0 Then
                errorCode = "RecordAlreadyExists"
                Return 0
            End If
            Dim registration As New UserRegistration With {.ID = ID, .FullName = fullName, .CompanyName = companyName, .Email = email, .MobileNumber = mobileNumber, .Password = password, .UniqueGuid = Guid.NewGuid().ToString(), .RegistrationDate = BaseBusiness.GetCurrentDateTime()}
            ID = DataHelper.Save("UserRegistration", registration)
            errorCode = If(ID = 0, "RecordNotFound", "RecordSavedSuccessfully")
            If ID > 0 Then SendEmailVerification(ID, fullName, companyName, email, mobileNumber, New Guid(registration.UniqueGuid), password)
            Return ID
        End Function

        Function GetUserRegistrationDetails(email As String, GUID As String) As UserRegistration
            Return DataHelper.QueryFirst(Of UserRegistration)("SELECT * FROM UserRegistration WHERE Email = ? AND lower(UniqueGuid) = lower(?)", email, GUID)
        End Function

        ''' Mails the registration's activation link for the guid (which becomes its link); password gets the registration's. False: no registration of that id and mail.
        Function SendEmailVerification(ID As Long, fullName As String, companyName As String, email As String, mobileNumber As String, uniqueGuid As Guid, ByRef password As String) As Boolean
            Dim registration = DataHelper.QueryFirst(Of UserRegistration)("SELECT * FROM UserRegistration WHERE ID = ? AND Email = ?", ID, email)
            If registration Is Nothing Then Return False
            DataHelper.Execute("UPDATE UserRegistration SET UniqueGuid = ? WHERE ID = ?", uniqueGuid.ToString(), ID)
            password = registration.Password
            BaseBusiness.SendMail(email, "Account verification", String.Format("Dear {0} ({1}, {2}),{3}please confirm your mail address: {4}AccountActivation?id={5}",
                                                                                fullName, companyName, mobileNumber, Environment.NewLine, BaseBusiness.GetSetting("ClientPortalURL"), uniqueGuid))
            Return True
        End Function

        ''' Marks the registration of the link verified; returns its id, 0 for an unknown link.
        Function AccountActivation(uniqueGuid As String) As Long
            Return If(DataHelper.Scalar("UPDATE UserRegistration SET IsVerified = 1 WHERE lower(UniqueGuid) = lower(?); SELECT ID FROM UserRegistration WHERE lower(UniqueGuid) = lower(?)", uniqueGuid, uniqueGuid), 0L)
        End Function

        Function CheckRegistrationMailExists(email As String, ByRef errorCode As String) As Integer
            CheckRegistrationMailExists = DataHelper.Scalar("SELECT count(*) FROM UserRegistration WHERE Email = ?", email)
            errorCode = If(CheckRegistrationMailExists > 0, "RecordAlreadyExists", String.Empty)
        End Function

        ''' 1 once the mail's registration is verified; errorCode says why not.
        Function CheckRegistrationMailVerified(email As String, ByRef errorCode As String) As Integer
            Dim verified = DataHelper.Scalar("SELECT max(IsVerified) FROM UserRegistration WHERE Email = ?", email)
            errorCode = If(verified Is Nothing, "RecordNotFound", If(verified > 0, String.Empty, "MailNotVerified"))
            Return If(verified, 0)
        End Function

        ''' What the completion screen shows: the inspection, its activity and its checklist executions.
        Function GetCompleteScreenParameters(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, scheduleId As Long, activityId As Long) As DataTable
            Return DataHelper.Table("SELECT s.scheduleId, s.status, s.checklistId, s.inspectorId, s.scheduleDate, a.ID AS ActivityId, a.StatusCode, a.Comments, (SELECT count(*) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = s.scheduleId) AS ExecutionCount " &
                "FROM Schedule s LEFT JOIN BPMActivity a ON a.ID = ? AND a.ScheduleId = s.scheduleId WHERE s.scheduleId = ? AND s.clientId = ?", activityId, scheduleId, clientId)
        End Function

        ''' Gives the user the entity's product once; returns the link's id, 0 where it exists.
        Function InsertEntityProduct(userId As Integer, productId As Integer?, entityId As Long?) As Long
            If DataHelper.Scalar("SELECT count(*) FROM EntityProduct WHERE EntityID = ? AND ProductID = ? AND UserId = ?", entityId, productId, userId) > 0 Then Return 0
            Return DataHelper.Scalar("INSERT INTO EntityProduct (EntityID, ProductID, UserId) VALUES (?, ?, ?); SELECT last_insert_rowid()", entityId, productId, userId)
        End Function

        Function GetEntityUserDetails(entityId As Long, filterCondition As String) As List(Of EntityProductUsers)
            Return DataHelper.Query(Of EntityProductUsers)("SELECT p.ID, p.EntityID AS EntityId, p.ProductID AS ProductId, p.UserId, u.UserName, u.EmployeeName FROM EntityProduct p JOIN Users u ON u.UserId = p.UserId " &
                "WHERE p.EntityID = ? AND ifnull(u.EmployeeName, u.UserName) LIKE ? ORDER BY u.EmployeeName", entityId, DataHelper.Contains(filterCondition))
        End Function

        ''' The employee takes the user's products of the entity.
        Function UpdateEntityUserDetails(entityId As Long, employeeId As Integer, userId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE EntityProduct SET UserId = ? WHERE EntityID = ? AND UserId = ?", employeeId, entityId, userId) > 0
        End Function
    End Class
End Namespace
