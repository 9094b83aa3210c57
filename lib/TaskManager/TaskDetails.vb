Imports TELTATRA.Business

Namespace TaskManager
    ''' A note or image of a task (table TM_TaskDetails); a row whose ParentId names another is one of that note's images (lstImages).
    Public Class TaskDetails
        Property ID As Long
        Property ID_TM_Task As Long?
        Property ParentId As Long
        Property Description As String
        Property ImagePath As String
        Property ImageId As String
        Property CreatedBy As Long
        Property CreatedDate As Date?
        Property imageData As String
        Property lstImages As New List(Of TaskDetails)

        Private Const DetailRows As String = "SELECT * FROM TM_TaskDetails WHERE "

        Private Shared Function WithImages(details As List(Of TaskDetails)) As List(Of TaskDetails)
            details.ForEach(Sub(detail) detail.lstImages = DataHelper.Query(Of TaskDetails)(DetailRows & "ParentId = ? ORDER BY ID", detail.ID))
            Return details
        End Function

        ''' Saves the detail; an image (imageData, Base64) is written to FileFolder/TaskManager, named by ImagePath & ImageId. Returns the ID, 0 where no detail has it.
        Function SaveOrUpdateTaskManagerDetails(taskDetails As TaskDetails, imageData As String) As Long
            If Not String.IsNullOrEmpty(imageData) Then
                taskDetails.ImagePath = "TaskManager/"
                taskDetails.ImageId = Guid.NewGuid().ToString() & ".jpg"
                File.WriteAllBytes(Path.Combine(Directory.CreateDirectory(Path.Combine(BaseBusiness.GetSetting("FileFolder"), "TaskManager")).FullName, taskDetails.ImageId), Convert.FromBase64String(imageData))
            End If
            If taskDetails.ID = 0 Then taskDetails.CreatedDate = BaseBusiness.GetCurrentDateTime()
            Return DataHelper.Save("TM_TaskDetails", taskDetails)
        End Function

        Function SaveTaskManagerDetails(taskDetails As TaskDetails) As Boolean
            Return SaveOrUpdateTaskManagerDetails(taskDetails, taskDetails.imageData) > 0
        End Function

        ''' The task's details under parentId (0: its notes), each with its images.
        Function GetAllTaskDetails(taskId As Long, parentId As Long) As List(Of TaskDetails)
            Return WithImages(DataHelper.Query(Of TaskDetails)(DetailRows & "ID_TM_Task = ? AND ifnull(ParentId, 0) = ? ORDER BY ID", taskId, parentId))
        End Function

        Function GetTaskDetailsById(id As Long) As TaskDetails
            Return WithImages(DataHelper.Query(Of TaskDetails)(DetailRows & "ID = ?", id)).FirstOrDefault()
        End Function

        ''' Deletes all details of the task.
        Function DeleteTaskDetail(technicianId As Integer, taskId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM TM_TaskDetails WHERE ID_TM_Task = ?", taskId) > 0
        End Function

        ''' Deletes the detail (taskDetailId) with its images.
        Function DeleteTaskDetailById(technicianId As Integer, taskDetailId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM TM_TaskDetails WHERE ? IN (ID, ParentId)", taskDetailId) > 0
        End Function
    End Class
End Namespace
