Imports Configuration = PI.Entity.ChecklistConfiguration
Imports ConfigurationList = PI.Entity.ChecklistConfigurationlist

Namespace PI.Business
    ''' The checklist's nodes (table CheckListConfig), as TELTATRA.Business's class of that name, which the files importing PI.Business also call.
    ''' The tree's levels hold levels and questions, its questions hold answers (column Type).
    Public Class BLChecklistConfiguration
        Inherits TELTATRA.Business.BLChecklistConfiguration

        ''' The image path a node's default subtemplate shows with it.
        Function UpdateChecklistPreAttachedImages(pChecklistConfigID As Long, ImageName As String) As Boolean
            ' Returns True only when a row with that ID exists. The node's type is not checked, so
            ' any node can carry an image path.
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = ? WHERE ID = ?", ImageName, pChecklistConfigID) > 0
        End Function

        Function DeleteChecklistPreAttachedImages(pChecklistConfigID As Long) As Boolean
            ' The IS NOT NULL guard makes a second call return False, because no row changes then.
            Return DataHelper.Execute("UPDATE CheckListConfig SET PreAttachedImage = NULL WHERE ID = ? AND PreAttachedImage IS NOT NULL", pChecklistConfigID) > 0
        End Function

        Private Shared Function Nodes(where As String, ParamArray values As Object()) As List(Of Configuration)
            ' The where text is spliced into the SQL. Every caller here passes a fixed fragment
            ' with ? placeholders and supplies the values in placeholder order. Rows come grouped
            ' by parent, then by SortOrder, with ID breaking ties.
            Return DataHelper.Query(Of Configuration)("SELECT * FROM CheckListConfig WHERE " & where & " ORDER BY ParentId, SortOrder, ID", values)
        End Function

        Private Shared Function NodeList(where As String, ParamArray values As Object()) As ConfigurationList
            ' Wraps the node rows in the list entity that the public getters return.
            Return New ConfigurationList With {.ChecklistConfigurations = Nodes(where, values)}
        End Function

        ''' A new node comes last among its parent's children. The id; 0 where no node has it.
        Private Shared Function SaveNode(node As Configuration) As Long
            ' Only a node with ID 0 gets an order, equal to its existing sibling count + 1. With
            ' three children already under ParentId 12 in that checklist, the new node gets 4.
            ' Existing nodes keep their SortOrder.
            If node.ID = 0 Then node.SortOrder = CInt(DataHelper.Scalar("SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ParentId = ?", node.ID_PI_Checklist, node.ParentId)) + 1
            Return DataHelper.Save("CheckListConfig", node)
        End Function

        ''' A changed bookmark name joins the client's bookmarks.
        Private Shared Sub SaveBookMark(clientId As Integer, bookMark As String, isBookMarkChanged As Boolean)
            ' INSERT ... SELECT ... WHERE NOT EXISTS adds the name only when this client lacks it,
            ' so repeated saves add no duplicates. An unchanged or empty bookmark skips the write.
            If isBookMarkChanged AndAlso Not String.IsNullOrEmpty(bookMark) Then DataHelper.Execute("INSERT INTO BookMarkMaster (Description, ClientId) SELECT ?, ? WHERE NOT EXISTS (SELECT 1 FROM BookMarkMaster WHERE Description = ? AND ClientId = ?)", bookMark, clientId, bookMark, clientId)
        End Sub

        ''' pkid 0 adds a level under ParentId, else renames level pkid (0 where there is none).
        Function AddLevel(Description As String, ParentId As Long, pkid As Long, pId_template As Long, pUserID As Integer, UpdateType As String, KPICode As Long, RepeatLevel As Boolean, RepeatLevelTrans As String) As Long
            ' The update is limited to Type 'Level', so a pkid naming a question or answer changes
            ' nothing and returns 0. ParentId and pId_template are not applied on a rename.
            If pkid <> 0 Then Return If(DataHelper.Execute("UPDATE CheckListConfig SET Description = ?, KPICode = ?, RepeatLevel = ?, RepeatLevelTrans = ?, UpdatedBy = ? WHERE ID = ? AND Type = 'Level'", Description, KPICode, RepeatLevel, RepeatLevelTrans, pUserID, pkid) > 0, pkid, 0)
            ' A new level goes through SaveNode, which places it after its siblings.
            Return SaveNode(New Configuration With {.Type = "Level", .Description = Description, .ParentId = ParentId, .ID_PI_Checklist = pId_template, .CreatedBy = pUserID, .KPICode = KPICode, .RepeatLevel = RepeatLevel, .RepeatLevelTrans = RepeatLevelTrans})
        End Function

        Function AddQuestion(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As Configuration, isBookMarkChanged As Boolean) As Long
            ' The type is forced to Question, whatever the caller set.
            objData.Type = "Question"
            ' A new node records its creator and an existing one its updater. The other field
            ' stays as the caller sent it.
            If objData.ID = 0 Then objData.CreatedBy = pUserID Else objData.UpdatedBy = pUserID
            ' The bookmark is recorded before the node is saved.
            SaveBookMark(clientId, objData.BookMark, isBookMarkChanged)
            ' Because objData.ID steers SaveNode, an existing question keeps its SortOrder and a
            ' new one goes last.
            Return SaveNode(objData)
        End Function

        ''' Only the node's formula; 0 where no node has the id.
        Function SaveFormula(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As Configuration) As Long
            ' Formula and ID_PI_FormulaHeader are written together. The node's type is not
            ' checked.
            Return If(DataHelper.Execute("UPDATE CheckListConfig SET Formula = ?, ID_PI_FormulaHeader = ?, UpdatedBy = ? WHERE ID = ?", objData.Formula, objData.ID_PI_FormulaHeader, pUserID, objData.ID) > 0, objData.ID, 0)
        End Function

        ''' AnswerID 0 adds an answer under question ParentId, else changes answer AnswerID (0 where there is none).
        Function AddAnswers(clientId As Integer, verticalId As Integer, languageId As Integer, Description As String, ParentId As Long, AnswerID As Long, TemplateID As Integer, AnswerTypeID As Integer, IsFreeText As Boolean, ScaleID As Integer, IsTerminate As Boolean, dbFreeTextType As String, ItemListDescription As String, BookMarkName As String, ArticlesType As Long, DefaultDesc As String, AlternateText As String, ListDataTypeText As String, isRiskFactorReqiured As Boolean, isDynamicFieldMapping As Boolean, CascadeMasterID As Integer, pUserID As Integer, dict As String, isMultiLineExists As Boolean, dbID_PI_PassCutoffConfiguration As Long, isForceTask As Boolean, isForceAttachment As Boolean, correctiveActions As String, isUploadDocuments As Boolean, UploadDocumentTo As String, isBookMarkChanged As Boolean, ConsentData As String, idInternalTable As Integer?, ForceTaskType As String, minValue As Integer?, maxValue As Integer?, interval As Decimal?, isForceComments As Boolean, CopyResponse As Boolean) As Long
            ' An edit loads the stored row first, so columns this method never sets keep their
            ' values. The lookup requires Type 'Answer', so an ID naming a level or question
            ' yields Nothing.
            Dim answer = If(AnswerID = 0, New Configuration With {.Type = "Answer", .CreatedBy = pUserID}, Nodes("ID = ? AND Type = 'Answer'", AnswerID).FirstOrDefault())
            If answer Is Nothing Then Return 0
            With answer
                ' Every listed field is overwritten, ParentId and ID_PI_Checklist included, so an
                ' edit can move the answer to another question.
                .Description = Description : .ParentId = ParentId : .ID_PI_Checklist = TemplateID : .AnswerTypeID = AnswerTypeID : .IsFreeText = IsFreeText : .ScaleID = ScaleID
                .IsTerminate = IsTerminate : .FreeTextType = dbFreeTextType : .ItemListDescription = ItemListDescription : .BookMark = BookMarkName : .ArticlesType = ArticlesType
                .DefaultDesc = DefaultDesc : .AlternateText = AlternateText : .ListDataTypeText = ListDataTypeText : .IsRiskFactorRequired = isRiskFactorReqiured
                .IsDynamicFieldMapping = isDynamicFieldMapping : .CascadeMasterID = CascadeMasterID : .Dict = dict : .IsMultiLineExists = isMultiLineExists
                .ID_PI_PassCutoffConfiguration = dbID_PI_PassCutoffConfiguration : .IsForceTask = isForceTask : .IsForceAttachment = isForceAttachment : .CorrectiveActions = correctiveActions
                .IsUploadDocuments = isUploadDocuments : .UploadDocumentTo = UploadDocumentTo : .ConsentData = ConsentData : .ID_InternalTable = idInternalTable : .ForceTaskType = ForceTaskType
                ' UpdatedBy is set on new answers too, so a new answer carries both CreatedBy and
                ' UpdatedBy.
                .MinValue = minValue : .MaxValue = maxValue : .Interval = interval : .IsForceComments = isForceComments : .CopyResponse = CopyResponse : .UpdatedBy = pUserID
            End With
            SaveBookMark(clientId, BookMarkName, isBookMarkChanged)
            ' A moved answer keeps its old SortOrder, because SaveNode orders only nodes with ID
            ' 0.
            Return SaveNode(answer)
        End Function

        ''' The node and every node below it, with their observation columns and report/document links.
        Function DeleteChecklistConfiguaration(ID As Integer, ChecklistID As Long) As Boolean
            ' The recursive CTE starts at the node only if it belongs to ChecklistID, so a
            ' mismatched pair deletes nothing. UNION then adds the children of every node found,
            ' level by level, until none remain. Deleting level 10 with question 11 and answer 12
            ' yields {10, 11, 12}.
            Const Subtree = " IN (WITH RECURSIVE tree(ID) AS (SELECT ID FROM CheckListConfig WHERE ID = ? AND ID_PI_Checklist = ? UNION SELECT c.ID FROM CheckListConfig c JOIN tree ON c.ParentId = tree.ID) SELECT ID FROM tree)"
            ' The linked rows go first, while the subtree can still be walked through
            ' CheckListConfig. Deleting the nodes first would leave the CTE nothing to find and
            ' orphan the links.
            For Each table In {"CheckListConfiqObser", "ChecklistConfigReportTemplate", "ChecklistConfigDocumentPresent"}
                ' Each statement rebuilds the subtree, so ID and ChecklistID are passed again
                ' every time.
                DataHelper.Execute("DELETE FROM " & table & " WHERE ID_PI_ChecklistConfiguration" & Subtree, ID, ChecklistID)
            Next
            ' True only when at least one node was removed.
            Return DataHelper.Execute("DELETE FROM CheckListConfig WHERE ID" & Subtree, ID, ChecklistID) > 0
        End Function

        ''' The question an answer moves to when it is chosen; rows changed.
        Function SaveJumpForChecklist(answerId As Long, moveId As Long) As Long
            ' Only answers take a jump. moveId is stored without being checked.
            Return DataHelper.Execute("UPDATE CheckListConfig SET MoveToId = ? WHERE ID = ? AND Type = 'Answer'", moveId, answerId)
        End Function

        Function GetChildbyParentId(pParentId As Long, isActiveOnly As Boolean) As ConfigurationList
            ' "(IsActive OR NOT ?)" is true for every row when isActiveOnly is False. When it is
            ' True, only active nodes pass. The getters below use the same idiom.
            Return NodeList("ParentId = ? AND (IsActive OR NOT ?)", pParentId, isActiveOnly)
        End Function

        Function GetQuestionAnswerbyParentId(pParentId As Long, Type As String, isActiveOnly As Boolean) As ConfigurationList
            ' Narrows the children to one node type, such as only the answers of a question.
            Return NodeList("ParentId = ? AND Type = ? AND (IsActive OR NOT ?)", pParentId, Type, isActiveOnly)
        End Function

        Function GetChecklistConfiguration(ID As Long) As Configuration
            Return Nodes("ID = ?", ID).FirstOrDefault()
        End Function

        Function GetlevelbyTemplateID(TemplateId As Integer, isActiveOnly As Boolean) As ConfigurationList
            ' Returns the template's levels at every depth, not just the top ones.
            Return NodeList("ID_PI_Checklist = ? AND Type = 'Level' AND (IsActive OR NOT ?)", TemplateId, isActiveOnly)
        End Function

        Function GetAllConfigurationList(TemplateId As Integer, isActiveOnly As Boolean) As ConfigurationList
            Return NodeList("ID_PI_Checklist = ? AND (IsActive OR NOT ?)", TemplateId, isActiveOnly)
        End Function

        ''' Nodes of SearchType (empty: any) under ParentID (0: anywhere) whose description contains SearchText.
        Function GetlevelbySearchText(TemplateID As Integer, SearchType As String, SearchText As String, ParentID As Integer) As ConfigurationList
            ' ParentID 0 drops the parent filter, and an empty or null SearchType drops the type
            ' filter. Each of those values is passed twice because each filter uses two
            ' placeholders.
            Return NodeList("ID_PI_Checklist = ? AND (? = 0 OR ParentId = ?) AND (IFNULL(?, '') = '' OR Type = ?) AND Description LIKE ?", TemplateID, ParentID, ParentID, SearchType, SearchType, DataHelper.Contains(SearchText))
        End Function

        ''' The client's scales and those of every client.
        Function GetScaleValue(clientId As Integer) As List(Of PI.Entity.Lookup)
            ' Rows with a null ClientId are shared by every client. The list is ordered by
            ' ScaleValue, not by name.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT ScaleId AS Id, Description AS Name FROM Scale WHERE ClientId IS NULL OR ClientId = ? ORDER BY ScaleValue", clientId)
        End Function

        ''' The active questions and answers.
        Function GetCheckListDetails(checkListID As Integer) As ConfigurationList
            ' Inactive nodes are always left out here, and levels are too.
            Return NodeList("ID_PI_Checklist = ? AND Type IN ('Question', 'Answer') AND IsActive", checkListID)
        End Function

        ''' The observation column names the questions use.
        Function GetObservationColumns() As List(Of PI.Entity.Lookup)
            ' Grouping by ColumnName returns each name once, paired with its smallest ID.
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT MIN(ID) AS Id, ColumnName AS Name FROM CheckListConfiqObser GROUP BY ColumnName ORDER BY ColumnName")
        End Function

        Function ChecklistConfigurationRecordExists(checklistId As Long) As Long
            ' A count, so 0 means the checklist has no nodes yet.
            Return CLng(DataHelper.Scalar("SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = ?", checklistId))
        End Function

        ''' All the checklist's nodes, or the children of parentId.
        Function GetAllChecklistConfiguration(checklistId As Long, parentId As Long) As List(Of Configuration)
            ' parentId 0 lifts the parent filter and returns every node of the checklist, not just
            ' the top level.
            Return Nodes("ID_PI_Checklist = ? AND (? = 0 OR ParentId = ?)", checklistId, parentId, parentId)
        End Function

        Function GetPassCutoffConfigurationValue(id_PassConfig As Long) As String
            ' Convert.ToString turns a Nothing result into an empty string.
            Return Convert.ToString(DataHelper.Scalar("SELECT Cutoff FROM PassCutoffConfiguration WHERE PassCutoffConfigurationId = ?", id_PassConfig))
        End Function

        ''' The template's nodes under parentId that the checklist made from it has no copy of (TemplateConfigId).
        Function GetNewRecordsInTemplateChecklist(checklistId As Long, parentId As Long) As ConfigurationList
            ' The subquery finds the template the checklist was made from, and parentId is
            ' compared in the template's own IDs. NOT IN drops template nodes already copied, and
            ' the IS NOT NULL guard matters because NOT IN against a list holding NULL matches no
            ' row. With template children 5, 6 and 7 and copies pointing at 5 and 7, only 6 is
            ' returned.
            Return NodeList("ID_PI_Checklist = (SELECT TemplateChecklistId FROM Checklist WHERE checklistId = ?) AND ParentId = ? AND ID NOT IN (SELECT TemplateConfigId FROM CheckListConfig WHERE ID_PI_Checklist = ? AND TemplateConfigId IS NOT NULL)", checklistId, parentId, checklistId)
        End Function
    End Class
End Namespace
