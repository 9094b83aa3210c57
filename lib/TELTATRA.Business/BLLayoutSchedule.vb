Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports PI.Entity

Namespace TELTATRA.Business
    ''' The layout drawings and bills of materials (BOM) of a project's activity executions (table BPMActivity), and the project's publishing.
    Public Class BLLayoutSchedule
        ''' <summary>
        ''' The text ends in AND, so callers must append one condition. Its four placeholders come
        ''' first, in this order: entityId and projectId (ProjectId may match either), checklistId
        ''' (0: any), then userId. An activity with no UserId counts as 0, so it matches for every
        ''' user.
        ''' </summary>
        Private Const ProjectActivities = "SELECT * FROM BPMActivity WHERE ProjectId IN (?, ?) AND ? IN (0, ChecklistId) AND IsActive AND ifnull(UserId, 0) IN (0, ?) AND "

        ''' The project's (entityId or projectId) active activities of the checklist and activity (0: any) that are the user's or no one's.
        Function GetLayoutActivityUserDetails(userId As Integer, entityId As Long, checklistId As Integer, projectId As Integer, activityId As Integer) As LayoutActivitesList
            ' activityId fills the appended placeholder, and 0 keeps every matching activity. Rows
            ' are ordered by SortOrder, then ID.
            Return New LayoutActivitesList With {.ProjectId = projectId, .Activities = DataHelper.Query(Of LayoutActivity)(ProjectActivities & "? IN (0, ID) ORDER BY SortOrder, ID", entityId, projectId, checklistId, userId, activityId)}
        End Function

        ''' The execution and its clones.
        Function GetLayoutCloneActivityUserDetails(userId As Integer, entityId As Long, checklistId As Integer, projectId As Integer, activityId As Integer, BPMExecutionId As Integer) As LayoutActivitesList
            ' The appended condition keeps the row whose ID is BPMExecutionId and every row whose
            ' ParentExecutionId is that id.
            Return New LayoutActivitesList With {.ProjectId = projectId, .Activities = DataHelper.Query(Of LayoutActivity)(ProjectActivities & "? IN (ID, ParentExecutionId) ORDER BY SortOrder, ID", entityId, projectId, checklistId, userId, BPMExecutionId)}
        End Function

        ''' A page of the client's project's activities whose name contains the filter, each with its layout's URL under the domain.
        Function GetInspectionLayoutActivityDetails(clientId As Integer, verticalId As Long, userId As Integer, projectId As Long, entityId As Integer, checklistId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, domain As String, ByRef recordCount As Long) As ProjectLayoutScheduleList
            ' ProjectActivities sits in a subquery so that the URL column can be added to each
            ' row. Domain's placeholder precedes those of ProjectActivities, so domain is the
            ' first argument. A NULL LayoutImage gives a NULL URL, because || with NULL yields
            ' NULL. The last condition keeps only projects whose Entity row has this clientId.
            Return New ProjectLayoutScheduleList With {.ProjectId = projectId, .Activities = DataHelper.Page(Of LayoutActivity)("SELECT *, ? || 'Layout/' || LayoutImage AS LayoutImageURL FROM (" & ProjectActivities & "ifnull(ActivityName, '') LIKE ? AND ProjectId IN (SELECT entityId FROM Entity WHERE clientId = ?))",
                pageIndex, pageSize, recordCount, "SortOrder", domain, entityId, projectId, checklistId, userId, DataHelper.Contains(filterCondition), clientId)}
        End Function

        ''' Sets (an empty name: removes) the execution's layout drawing; the file it replaces is deleted.
        Function UploadBPMActivityLayoutImage(userId As Integer, BPMExecutionId As Long, imageName As String) As Boolean
            Return SetImage("LayoutImage", BLFile.FileType.Layout, userId, BPMExecutionId, imageName)
        End Function

        Function UploadBPMActvityOutputLayoutImage(userId As Integer, BPMExecutionId As Long, imageName As String) As Boolean
            ' Works like the layout drawing, but for the OutputLayoutImage column and its file
            ' type.
            Return SetImage("OutputLayoutImage", BLFile.FileType.OutputLayout, userId, BPMExecutionId, imageName)
        End Function

        Private Shared Function SetImage(column As String, fileType As BLFile.FileType, userId As Integer, BPMExecutionId As Long, imageName As String) As Boolean
            ' Reads the current file name before the update. Convert.ToString turns a missing row
            ' or a NULL into "", and then nothing is deleted.
            Dim oldImage = Convert.ToString(DataHelper.Scalar("SELECT " & column & " FROM BPMActivity WHERE ID = ?", BPMExecutionId))
            ' The old file is deleted only when the name changes, so a file uploaded again under
            ' the same name is kept.
            If oldImage <> "" AndAlso oldImage <> imageName Then File.Delete(BLFile.GetFilePath(oldImage, fileType))
            ' nullif stores NULL for an empty name. The result is True when the execution's row
            ' exists.
            Return DataHelper.Execute("UPDATE BPMActivity SET " & column & " = nullif(?, ''), UpdatedBy = ?, UpdatedDate = ? WHERE ID = ?", imageName, userId, BaseBusiness.GetCurrentDateTime(), BPMExecutionId) > 0
        End Function

        ''' Each execution takes its new place; False unless both exist.
        Function UpdateBPMActivityExecutionSortOrder(userId As Integer, SBPMExecutionId As Long, SSortOrder As Long, DBPMExecutionId As Long, DSortOrder As Long) As Boolean
            ' Both rows change in one statement: the row with ID SBPMExecutionId gets SSortOrder,
            ' and the other gets DSortOrder. For executions 10 and 11 with orders 3 and 5, row 10
            ' gets 3 and row 11 gets 5. The same id given twice updates one row, so the result is
            ' False.
            Return DataHelper.Execute("UPDATE BPMActivity SET SortOrder = CASE ID WHEN ? THEN ? ELSE ? END, UpdatedBy = ? WHERE ID IN (?, ?)", SBPMExecutionId, SSortOrder, DSortOrder, userId, SBPMExecutionId, DBPMExecutionId) = 2
        End Function

        ''' Deletes a clone (never an original execution) with its bill of materials.
        Function DeleteCloneActivity(BPMExecutionId As Long) As Boolean
            ' The BOM rows are deleted first, while the clone row that the subquery needs still
            ' exists. For an original execution (ParentExecutionId 0 or NULL), both statements
            ' match nothing.
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionDetailsBOM WHERE BPMExecutionId IN (SELECT ID FROM BPMActivity WHERE ID = ? AND ParentExecutionId > 0); DELETE FROM BPMActivity WHERE ID = ? AND ParentExecutionId > 0", BPMExecutionId, BPMExecutionId) > 0
        End Function

        Function GetBPMActivitiesExecutionBOM(BPMExecutionId As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ChecklistExecutionDetailsBOM)
            Return DataHelper.Page(Of ChecklistExecutionDetailsBOM)("SELECT * FROM ChecklistExecutionDetailsBOM WHERE BPMExecutionId = ?", pageIndex, pageSize, recordCount, "Id", BPMExecutionId)
        End Function

        Function GetChecklistExecutionDetailsBOM(scheduleId As Long, checklistExecutionId As Long, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ChecklistExecutionDetailsBOM)
            ' A checklistExecutionId of 0 gives every BOM row of the schedule.
            Return DataHelper.Page(Of ChecklistExecutionDetailsBOM)("SELECT * FROM ChecklistExecutionDetailsBOM WHERE ScheduleId = ? AND ? IN (0, ChecklistExecutionId)", pageIndex, pageSize, recordCount, "Id", scheduleId, checklistExecutionId)
        End Function

        ''' Removes the execution's whole bill of materials and its file name.
        Function DeleteBPMActivitiesExecutionBOM(BPMExecutionId As Long) As Boolean
            ' BOMFile is cleared together with the rows, and the execution's other columns stay as
            ' they are.
            Return DataHelper.Execute("UPDATE BPMActivity SET BOMFile = NULL WHERE ID = ?; DELETE FROM ChecklistExecutionDetailsBOM WHERE BPMExecutionId = ?", BPMExecutionId, BPMExecutionId) > 0
        End Function

        Function InsertChecklistExecutionDetailsBOM(userId As Integer, checklistExecutionDetailsBOM As List(Of ChecklistExecutionDetailsBOM)) As Boolean
            ' Each item is stamped with userId and inserted on its own. The result tells only
            ' whether the list had items, not whether the inserts succeeded.
            For Each item In checklistExecutionDetailsBOM
                item.UserId = userId
                DataHelper.Insert("ChecklistExecutionDetailsBOM", item)
            Next
            Return checklistExecutionDetailsBOM.Count > 0
        End Function

        Function DeleteChecklistExecutionDetailsBOM(id As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM ChecklistExecutionDetailsBOM WHERE Id = ?", id) > 0
        End Function

        Function UpdateBPMActivityExecutionBOMFile(userId As Integer, BPMExecutionId As Long, sourceFile As String) As Boolean
            ' ImportActivityExecutionBOM calls this last, after DeleteBPMActivitiesExecutionBOM
            ' has cleared the column.
            Return DataHelper.Execute("UPDATE BPMActivity SET BOMFile = ?, UpdatedBy = ? WHERE ID = ?", sourceFile, userId, BPMExecutionId) > 0
        End Function

        ''' The sheet at filePath (a header row, then item code, description, quantity, unit) replaces the execution's bill of materials; msgUpload says how it went.
        Function ImportActivityExecutionBOM(userId As Integer, BPMExecutionId As Long, filePath As String, sourceFile As String, ByRef msgUpload As String) As Boolean
            Dim scheduleId = DataHelper.Scalar("SELECT ScheduleId FROM BPMActivity WHERE ID = ?", BPMExecutionId)
            ' A missing execution row is reported before a missing file. Only
            ' "RecordSavedSuccessfully" lets the import go on.
            msgUpload = If(scheduleId Is Nothing, "RecordNotFound", If(File.Exists(filePath), "RecordSavedSuccessfully", "FileNotFound"))
            If msgUpload <> "RecordSavedSuccessfully" Then Return False
            ' Every imported row gets the schedule's highest ChecklistExecution ID, or 0 when the
            ' schedule has none.
            Dim checklistExecutionId = Convert.ToInt64(DataHelper.Scalar("SELECT ifnull(max(ID), 0) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId))
            Dim items As New List(Of ChecklistExecutionDetailsBOM)
            Using document = SpreadsheetDocument.Open(filePath, False)
                ' The ?. operator leaves texts as Nothing when the workbook has no shared string
                ' part.
                Dim texts = document.WorkbookPart.SharedStringTablePart?.SharedStringTable.Elements(Of SharedStringItem)().Select(Function(item) item.InnerText).ToList()
                ' Only the first worksheet part is read, and Skip(1) drops the header row.
                For Each row In document.WorkbookPart.WorksheetParts.First().Worksheet.Descendants(Of Row)().Skip(1)
                    ' Shared-string cells hold an index into texts, and other cells keep their raw
                    ' text. Appending "", "", "0", "" pads short rows: a row with only a code and
                    ' a description gets quantity "0" and unit "".
                    Dim cells = row.Elements(Of Cell)().Select(Function(cell) If(cell.DataType IsNot Nothing AndAlso cell.DataType.Value = CellValues.SharedString, texts(CInt(cell.InnerText)), cell.InnerText)).Concat({"", "", "0", ""}).ToArray()
                    ' Val reads the leading number: "12.5 kg" gives 12.5, and text with no leading
                    ' digits gives 0.
                    items.Add(New ChecklistExecutionDetailsBOM With {.ScheduleId = scheduleId, .ChecklistExecutionId = checklistExecutionId, .BPMExecutionId = BPMExecutionId, .ItemCode = cells(0), .Description = cells(1), .Quantity = Val(cells(2)), .Unit = cells(3)})
                Next
            End Using
            ' The old bill is removed only after the whole sheet has been read, so a sheet that
            ' fails to open or parse leaves the old bill in place. The BOMFile update must come
            ' after this delete, because the delete clears that column.
            DeleteBPMActivitiesExecutionBOM(BPMExecutionId)
            InsertChecklistExecutionDetailsBOM(userId, items)
            Return UpdateBPMActivityExecutionBOMFile(userId, BPMExecutionId, sourceFile)
        End Function

        ''' The client's project's bills of materials as a sheet in the FileFolder (the columns ImportActivityExecutionBOM reads, then the activity); returns its path, Nothing where the client has no such project.
        Function DownloadBomFile(projectId As Long, clientId As Integer) As String
            ' Returns Nothing unless the project's Entity row has this clientId.
            If DataHelper.Scalar("SELECT 1 FROM Entity WHERE entityId = ? AND clientId = ?", projectId, clientId) Is Nothing Then Return Nothing
            Dim items = DataHelper.Table("SELECT b.ItemCode, b.Description, b.Quantity, b.Unit, a.ActivityName FROM ChecklistExecutionDetailsBOM b JOIN BPMActivity a ON a.ID = b.BPMExecutionId WHERE a.ProjectId = ? ORDER BY a.SortOrder, b.Id", projectId)
            ' A new GUID in the file name keeps each download in its own file.
            Dim path = BLFile.GetFilePath(String.Format("BOM_{0}_{1}.xlsx", projectId, Guid.NewGuid()), BLFile.FileType.None)
            Using document = SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                Dim sheet = workbook.AddNewPart(Of WorksheetPart)()
                ' Builds a header row from the column names, followed by each data row's values.
                Dim rows = {items.Columns.Cast(Of DataColumn).Select(Function(column) CObj(column.ColumnName)).ToArray()}.Concat(items.Rows.Cast(Of DataRow).Select(Function(row) row.ItemArray))
                ' Every value is written as an inline string, so Quantity is text in the sheet.
                ' Convert.ToString turns NULL into "".
                sheet.Worksheet = New Worksheet(New SheetData(rows.Select(Function(row) New Row(row.Select(Function(value) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(value)))})))))
                ' The workbook's single sheet, "BOM", points to the worksheet part by its
                ' relationship id.
                workbook.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbook.GetIdOfPart(sheet), .SheetId = 1, .Name = "BOM"}))
            End Using
            Return path
        End Function

        ''' The project takes the publish status; the change is logged with the comments. False where there is no such project.
        Function UpdateProjectPublishStatus(userId As Integer, projectId As Long, status As String, comments As String) As Boolean
            ' Nothing is logged when no project row changes.
            If DataHelper.Execute("UPDATE Entity SET PublishStatus = ? WHERE entityId = ?", status, projectId) = 0 Then Return False
            DataHelper.Execute("INSERT INTO PI_ProjectPublishStatusLog (ProjectId, Status, Comments, UserId, CreatedDate) VALUES (?, ?, ?, ?, ?)", projectId, status, comments, userId, BaseBusiness.GetCurrentDateTime())
            Return True
        End Function

        Function GetProjectPublishComments(projectId As Long) As List(Of PI_ProjectPublishStatusLog)
            ' The LEFT JOIN keeps entries whose user has no Users row, with EmployeeName NULL.
            ' Entries come in ID order.
            Return DataHelper.Query(Of PI_ProjectPublishStatusLog)("SELECT l.*, u.EmployeeName FROM PI_ProjectPublishStatusLog l LEFT JOIN Users u ON u.UserId = l.UserId WHERE l.ProjectId = ? ORDER BY l.ID", projectId)
        End Function

        ''' The layout and output layout files of the project's active activities named as the bookmark.
        Function GetAttachmentforBookmark(projectId As Long, bookmark As String) As List(Of LayoutFile)
            ' Assigning to the function name sets its return value. UNION ALL gives an activity
            ' with both images two entries. ORDER BY 1, 4 sorts by execution id, then puts
            ' 'Layout' before 'OutputLayout'.
            GetAttachmentforBookmark = DataHelper.Query(Of LayoutFile)("SELECT ID AS BPMExecutionId, ActivityName, LayoutImage AS FileName, 'Layout' AS FileType FROM BPMActivity WHERE ProjectId = ? AND ActivityName = ? AND IsActive AND LayoutImage IS NOT NULL " &
                "UNION ALL SELECT ID, ActivityName, OutputLayoutImage, 'OutputLayout' FROM BPMActivity WHERE ProjectId = ? AND ActivityName = ? AND IsActive AND OutputLayoutImage IS NOT NULL ORDER BY 1, 4", projectId, bookmark, projectId, bookmark)
            ' The FileType text, 'Layout' or 'OutputLayout', is parsed back to BLFile.FileType to
            ' build each path.
            GetAttachmentforBookmark.ForEach(Sub(attachment) attachment.FilePath = BLFile.GetFilePath(attachment.FileName, [Enum].Parse(GetType(BLFile.FileType), attachment.FileType)))
        End Function

        ''' Mails the users of the project's activities (those with a mail address) that the user created it; returns "MailSent", or "RecordNotFound" where the project has no one to mail.
        Function SendEmailNotifyProjectCreate(projectId As Long, userId As Integer) As String
            Dim project = DataHelper.QueryFirst(Of ProjectBasics)("SELECT * FROM Entity WHERE entityId = ?", projectId)
            ' Uses EmployeeName, else UserName, and gives "" when the user is unknown.
            Dim creator = Convert.ToString(DataHelper.Scalar("SELECT ifnull(EmployeeName, UserName) FROM Users WHERE UserId = ?", userId))
            ' DISTINCT means each address gets one mail even when its user holds several
            ' activities. Only active activities count, and an address must contain "@".
            Dim recipients = DataHelper.Table("SELECT DISTINCT u.Email FROM BPMActivity a JOIN Users u ON u.UserId = a.UserId WHERE a.ProjectId = ? AND a.IsActive AND u.Email LIKE '%@%'", projectId).Rows.Cast(Of DataRow)().Select(Function(row) CStr(row(0))).ToList()
            ' The check comes after both queries, so nothing is mailed unless the project and at
            ' least one recipient exist.
            If project Is Nothing OrElse recipients.Count = 0 Then Return "RecordNotFound"
            recipients.ForEach(Sub(recipient) BaseBusiness.SendMail(recipient, "New project: " & project.entityName, String.Format("{0} created the project {1} ({2}), in which you have activities.", creator, project.entityName, projectId)))
            Return "MailSent"
        End Function
    End Class
End Namespace
