Imports System.Globalization

Namespace TELTATRA.Business
    Public Class BLFormulaResults
        ''' Works out each parameter's formula in turn: a dynamic term takes the value given for its question, else the inspection's saved answer, and a result feeds the later formulas.
        ''' Returns the last question worked out, formulaResultValue its result; Save stores each result as the question's answer (checklistExecutionId gets the execution).
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), Save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
            Dim values = formulaParameterValues.ToDictionary(Function(parameterValue) parameterValue.QuestionId, Function(parameterValue) parameterValue.Value)
            For Each parameter In formulaParameters
                GetDynamicAnswer = DataHelper.QueryFirst(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE ID = ?", parameter.QuestionId)
                Dim formulaText = ""
                Dim terms = New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(GetDynamicAnswer.ID_PI_FormulaHeader, 0, formulaText).Select(Function(term) If(Not term.IsDynamic, term.Expression, Convert.ToDecimal(If(values.ContainsKey(term.ChecklistConfigId), values(term.ChecklistConfigId),
                    If(DataHelper.Scalar("SELECT Scale FROM ChecklistExecutionDetails d JOIN ChecklistExecution e ON e.ID = d.ID_PI_ChecklistExecution WHERE ID_CH_tblAgendamentor = ? AND ID_PI_ChecklistConfiguration = ?", parameter.ScheduleId, term.ChecklistConfigId), 0))).ToString(CultureInfo.InvariantCulture)))
                formulaResultValue = Convert.ToDecimal(New DataTable().Compute(String.Join(" ", terms), ""), CultureInfo.InvariantCulture)
                values(parameter.QuestionId) = formulaResultValue
                Dim executionId = checklistExecutionId.GetValueOrDefault()
                If Save Then Call New BLCheckListExecution().SaveExecution(parameter.ScheduleId, userId, parameter.QuestionId, CInt(Math.Round(formulaResultValue)), formulaResultValue.ToString(CultureInfo.InvariantCulture), 0, "", 0, 0, , , , executionId) : checklistExecutionId = executionId
            Next
        End Function
    End Class
End Namespace
