Namespace TELTATRA.Business
    Public Class CompleteInspectionAssets
        ''' <summary>
        ''' The subquery refers to alias a, so every query using it must name InspectionAssets as a;
        ''' counting DISTINCT configuration ids means two answers to one question count once.
        ''' </summary>
        Private Const AnsweredCount = "(SELECT count(DISTINCT d.ID_PI_ChecklistConfiguration) FROM ChecklistExecutionDetails d WHERE d.ID_PI_InspectionAssets = a.InspectionAssetsId) AS AnsweredCount"

        Private Shared Function Placeholders(ids As List(Of Long)) As String
            ' Gives one ? per id for the IN list, so the ids are bound as parameters.
            Return String.Join(", ", ids.Select(Function(id) "?"))
        End Function

        ''' An asset is valid when each question of the inspection's checklist has its answer. errorCode: 4 where an id is not the inspection's asset, 5 where answers are missing, else 0.
        Function ValidateInspectionAssetDefaultAnswers(scheduleId As Long, lstInspectionAssetIds As List(Of Long), clientId As Integer, ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo)
            ' QuestionCount counts the checklist's configuration rows that some row names as its
            ' ParentId; the values go as schedule, client, then the ids in placeholder order, and
            ' ids not belonging to this schedule and client return no row.
            Dim checks = DataHelper.Query(Of AssetDefaultAnswersInfo)("SELECT a.InspectionAssetsId, a.AssetId, (SELECT count(*) FROM CheckListConfig WHERE ID_PI_Checklist = s.checklistId AND ID IN (SELECT ParentId FROM CheckListConfig)) AS QuestionCount, " & AnsweredCount &
                " FROM InspectionAssets a JOIN Schedule s ON s.scheduleId = a.ScheduleId WHERE a.ScheduleId = ? AND a.ClientId = ? AND a.InspectionAssetsId IN (" & Placeholders(lstInspectionAssetIds) & ")", {CObj(scheduleId), clientId}.Concat(lstInspectionAssetIds.Cast(Of Object)).ToArray())
            ' With 10 questions, 10 distinct answers make the asset valid and 9 do not.
            checks.ForEach(Sub(check) check.IsValid = check.AnsweredCount >= check.QuestionCount)
            ' Distinct keeps repeated ids from looking missing: for ids [3, 3, 8] where 8 is not
            ' the inspection's, 1 row against 2 distinct ids gives ObjectNotExists, which wins
            ' over invalid answers.
            errorCode = If(checks.Count < lstInspectionAssetIds.Distinct().Count(), Business.ErrorCode.ErrorType.ObjectNotExists, If(checks.All(Function(check) check.IsValid), 0, Business.ErrorCode.ErrorType.SuccessWithInvalidResultmessage))
            Return checks
        End Function

        ''' Completes the assets whose answers are all given; when no asset of the inspection is left pending, the inspection is completed and inspectionCompleteInfo gets its counts.
        Function CompleteAssetInspections(userId As Integer, scheduleId As Long, lstInspectionAssetIds As List(Of Long), ByRef inspectionCompleteInfo As InspectionCompleteInfo, clientId As Integer, ByRef errorCode As String) As List(Of AssetExecutionInfo)
            ' The error code from validation is passed straight out, yet valid assets are still
            ' completed below even when it is not 0.
            Dim checks = ValidateInspectionAssetDefaultAnswers(scheduleId, lstInspectionAssetIds, clientId, errorCode)
            For Each check In checks.Where(Function(assetCheck) assetCheck.IsValid)
                ' Each valid asset is stamped with the current time and the user.
                DataHelper.Execute("UPDATE InspectionAssets SET Status = 'Completed', CompletedDate = ?, UserId = ? WHERE InspectionAssetsId = ?", BaseBusiness.GetCurrentDateTime(), userId, check.InspectionAssetsId)
            Next
            ' Pending assets are counted over the whole inspection, not just the listed ones, and
            ' a null status counts as pending; checks.Any() stops a call that matched no asset
            ' from closing an inspection that has no asset rows.
            If checks.Any() AndAlso DataHelper.Scalar("SELECT count(*) FROM InspectionAssets WHERE ScheduleId = ? AND ifnull(Status, '') <> 'Completed'", scheduleId) = 0 Then
                DataHelper.Execute("UPDATE Schedule SET status = 'Completed', ClosedDate = ?, UpdatedBy = ? WHERE scheduleId = ?", BaseBusiness.GetCurrentDateTime(), userId, scheduleId)
                ' Sums cover only the listed assets; where the inspection is not closed,
                ' inspectionCompleteInfo stays as the caller passed it.
                inspectionCompleteInfo = New InspectionCompleteInfo With {.ScheduleId = scheduleId, .QuestionCount = checks.Sum(Function(check) check.QuestionCount), .ExecutedQuestionCount = checks.Sum(Function(check) check.AnsweredCount), .InspectionDate = BaseBusiness.GetCurrentDateTime()}
            End If
            ' Rereads status and answer counts after the updates, so the caller sees which listed
            ' assets are now completed.
            Return DataHelper.Query(Of AssetExecutionInfo)("SELECT a.InspectionAssetsId, a.AssetId, a.Status, " & AnsweredCount & " FROM InspectionAssets a WHERE a.ScheduleId = ? AND a.InspectionAssetsId IN (" & Placeholders(lstInspectionAssetIds) & ")",
                                                           {CObj(scheduleId)}.Concat(lstInspectionAssetIds.Cast(Of Object)).ToArray())
        End Function
    End Class
End Namespace
