Imports System.Globalization

Namespace TELTATRA.Business
    ''' A computed formula (FormulaHeaderId): ResultValue from the values stored in FormulaResultsDetails.
    Public Class BLFormulaResults
        ''' <summary>
        ''' Key of the result, which the FormulaResultsDetails rows refer to.
        ''' </summary>
        Property FormulaResultsHeaderID As Long
        Property FormulaHeaderId As Long
        Property ResultValue As Decimal
        Property UserId As Integer
        Property CreatedDate As Date?

        ''' The formula's terms in order, computed as arithmetic: a dynamic term takes the value given for it (or for the question it takes), else the inspection's saved answer, else 0.
        Shared Function Compute(formulaHeaderId As Long, formulaParameterValues As List(Of FormulaParameterValues), Optional scheduleId As Integer = 0) As Decimal
            Dim formulaText = ""
            ' Terms come with the default executionDetailID, so only their Expression, IsDynamic
            ' and ids matter here; formulaText is not used.
            Dim terms = New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(formulaHeaderId, 0, formulaText)
            ' Dynamic values are written with the invariant culture so the decimal point is '.',
            ' as DataTable.Compute expects: terms "Q" (given 3.5), "*", "2" become "3.5 * 2".
            Dim expression = String.Join(" ", terms.Select(Function(term) If(term.IsDynamic, TermValue(term, formulaParameterValues, scheduleId).ToString(CultureInfo.InvariantCulture), term.Expression)))
            ' DataTable.Compute evaluates the text, so "3.5 * 2" yields 7. A formula with no terms
            ' gives 0 without being evaluated.
            Return If(terms.Count = 0, 0D, Convert.ToDecimal(New DataTable().Compute(expression, Nothing), CultureInfo.InvariantCulture))
        End Function

        Private Shared Function TermValue(term As BLFormulaConfigDetails, formulaParameterValues As List(Of FormulaParameterValues), scheduleId As Integer) As Decimal
            ' LastOrDefault lets a value added later win, which is how GetDynamicAnswer's computed
            ' results take precedence. A QuestionId of 0 never matches by question.
            Dim given = formulaParameterValues.LastOrDefault(Function(parameterValue) parameterValue.FormulaConfigDetailsId = term.FormulaConfigDetailsId OrElse (parameterValue.QuestionId <> 0 AndAlso parameterValue.QuestionId = term.ChecklistConfigId.GetValueOrDefault()))
            If given IsNot Nothing Then Return given.Value
            ' Falls back to the Scale saved for the term's question in the execution of schedule
            ' scheduleId. No answer row gives 0.
            Return Convert.ToDecimal(If(DataHelper.Scalar("SELECT Scale FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND ID_PI_ChecklistConfiguration = ?", scheduleId, term.ChecklistConfigId), 0))
        End Function

        ''' Stores the result computed from the values; 0 where the formula does not exist.
        Function InsertFormulaResults(formulaParameterValues As List(Of FormulaParameterValues), formulaId As Long, userId As Integer) As Long
            ' Checked first so nothing is written for a missing formula.
            If DataHelper.Scalar("SELECT count(*) FROM FormulaConfigHeader WHERE FormulaHeaderId = ?", formulaId) = 0 Then Return 0
            ' Computed with the default scheduleId of 0, so a dynamic term with no given value
            ' takes the fallback query for schedule 0.
            Dim result As New BLFormulaResults With {.FormulaHeaderId = formulaId, .ResultValue = Compute(formulaId, formulaParameterValues), .UserId = userId, .CreatedDate = BaseBusiness.GetCurrentDateTime()}
            ' The header is inserted first because each detail row needs its id.
            result.FormulaResultsHeaderID = DataHelper.Insert("FormulaResults", result)
            For Each given In formulaParameterValues
                ' One detail row per given value, keyed by its FormulaConfigDetailsId.
                DataHelper.Execute("INSERT INTO FormulaResultsDetails (FormulaResultsHeaderID, FormulaConfigDetailsId, Value) VALUES (?, ?, ?)", result.FormulaResultsHeaderID, given.FormulaConfigDetailsId, given.Value)
            Next
            Return result.FormulaResultsHeaderID
        End Function

        Function DeleteFormulaResults(formulaResultId As Long) As Boolean
            ' The details are removed before the header; only the header delete decides the
            ' result.
            Call New BLFormulaResultsDetails().DeleteFormulaResultsDetails(formulaResultId)
            Return DataHelper.Execute("DELETE FROM FormulaResults WHERE FormulaResultsHeaderID = ?", formulaResultId) > 0
        End Function

        Function GetFormulaResultHeader(formulaResultsHeaderId As Long) As List(Of BLFormulaResults)
            Return DataHelper.Query(Of BLFormulaResults)("SELECT * FROM FormulaResults WHERE FormulaResultsHeaderID = ?", formulaResultsHeaderId)
        End Function

        ''' Per parameter: its question's formula computed from the values given and the inspection's answers (a result feeds the later formulas); the answer is the
        ''' question's numeric option, else the question itself. Save stores it in the inspection (checklistExecutionId: its execution, Nothing where it is closed).
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
            For Each parameter In formulaParameters
                ' Loaded for its formula id; each parameter names a question whose formula gives
                ' its answer.
                Dim question = DataHelper.QueryFirst(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE ID = ?", parameter.QuestionId)
                ' Uses the values so far, including the results of earlier parameters, together
                ' with the inspection's saved answers.
                formulaResultValue = Compute(question.ID_PI_FormulaHeader, formulaParameterValues, parameter.ScheduleId)
                ' Added under the question's id, so a later formula that takes this question's
                ' answer uses this result.
                formulaParameterValues.Add(New FormulaParameterValues With {.QuestionId = parameter.QuestionId, .Value = formulaResultValue})
                ' Reassigned per parameter, so the last parameter's answer is returned and an
                ' empty list returns Nothing. The first numeric child option is the answer, else
                ' the question itself.
                GetDynamicAnswer = If(New BLCheckListConfig().GetAllChildsForParent(parameter.QuestionId).FirstOrDefault(Function(answer) answer.IsNumeric), question)
                If save Then
                    Dim errorCode As Long, executionId = checklistExecutionId.GetValueOrDefault()
                    If GetDynamicAnswer Is question Then
                        ' The question itself takes the rounded result and its exact text.
                        ' Math.Round on a Decimal rounds halves to even, so 2.5 stores 2 and 3.5
                        ' stores 4.
                        Call New BLCheckListExecution().SaveExecution(parameter.ScheduleId, userId, question.ID, CInt(Math.Round(formulaResultValue)), formulaResultValue.ToString(CultureInfo.InvariantCulture), 0, "", 0, 0, , , , executionId)
                    Else
                        ' The option is saved with the id of a newly stored result of the formula,
                        ' which ties the answer to the values it came from.
                        Call New BLCheckListExecution().SaveExecution(parameter.ScheduleId, userId, GetDynamicAnswer.ID, 0, Nothing, 0, Nothing, InsertFormulaResults(formulaParameterValues, question.ID_PI_FormulaHeader, userId), errorCode, checklistExecutionId:=executionId)
                    End If
                    ' checklistExecutionId is rewritten from executionId after each save, so the
                    ' next parameter starts from it; 0 becomes Nothing.
                    checklistExecutionId = If(executionId = 0, CType(Nothing, Long?), executionId)
                End If
            Next
        End Function
    End Class
End Namespace
