Imports System.Globalization

Namespace TELTATRA.Business
    ''' A computed formula (FormulaHeaderId): ResultValue from the values stored in FormulaResultsDetails.
    Public Class BLFormulaResults
        Property FormulaResultsHeaderID As Long
        Property FormulaHeaderId As Long
        Property ResultValue As Decimal
        Property UserId As Integer
        Property CreatedDate As Date?

        ''' The formula's terms in order, each dynamic one replaced by the value given for it (0 where none), computed as arithmetic.
        Shared Function Compute(formulaHeaderId As Long, formulaParameterValues As List(Of FormulaParameterValues)) As Decimal
            Dim formulaText = ""
            Dim terms = New BLFormulaConfigDetails().GetFormulaConfigDetailsForHeaderId(formulaHeaderId, 0, formulaText)
            Dim expression = String.Join(" ", terms.Select(Function(term) If(term.IsDynamic, If(formulaParameterValues.FirstOrDefault(Function(given) given.FormulaConfigDetailsId = term.FormulaConfigDetailsId)?.Value, 0D).ToString(CultureInfo.InvariantCulture), term.Expression)))
            Return If(terms.Count = 0, 0D, Convert.ToDecimal(New DataTable().Compute(expression, Nothing)))
        End Function

        ''' Stores the result computed from the values; 0 where the formula does not exist.
        Function InsertFormulaResults(formulaParameterValues As List(Of FormulaParameterValues), formulaId As Long, userId As Integer) As Long
            If DataHelper.Scalar("SELECT count(*) FROM FormulaConfigHeader WHERE FormulaHeaderId = ?", formulaId) = 0 Then Return 0
            Dim result As New BLFormulaResults With {.FormulaHeaderId = formulaId, .ResultValue = Compute(formulaId, formulaParameterValues), .UserId = userId, .CreatedDate = BaseBusiness.GetCurrentDateTime()}
            result.FormulaResultsHeaderID = DataHelper.Insert("FormulaResults", result)
            For Each given In formulaParameterValues
                DataHelper.Execute("INSERT INTO FormulaResultsDetails (FormulaResultsHeaderID, FormulaConfigDetailsId, Value) VALUES (?, ?, ?)", result.FormulaResultsHeaderID, given.FormulaConfigDetailsId, given.Value)
            Next
            Return result.FormulaResultsHeaderID
        End Function

        Function DeleteFormulaResults(formulaResultId As Long) As Boolean
            Call New BLFormulaResultsDetails().DeleteFormulaResultsDetails(formulaResultId)
            Return DataHelper.Execute("DELETE FROM FormulaResults WHERE FormulaResultsHeaderID = ?", formulaResultId) > 0
        End Function

        Function GetFormulaResultHeader(formulaResultsHeaderId As Long) As List(Of BLFormulaResults)
            Return DataHelper.Query(Of BLFormulaResults)("SELECT * FROM FormulaResults WHERE FormulaResultsHeaderID = ?", formulaResultsHeaderId)
        End Function

        ''' Per parameter: its question's formula computed from the values, answered by the question's numeric option;
        ''' Save stores the result and that answer in the inspection (checklistExecutionId: its execution, Nothing where it is closed).
        Function GetDynamicAnswer(formulaParameters As List(Of BLFormulaParameters), formulaParameterValues As List(Of FormulaParameterValues), save As Boolean, userId As Integer, ByRef formulaResultValue As Decimal, ByRef checklistExecutionId As Long?) As BLCheckListConfig
            For Each parameter In formulaParameters
                Dim formulaHeaderId = Convert.ToInt64(DataHelper.Scalar("SELECT ID_PI_FormulaHeader FROM CheckListConfig WHERE ID = ?", parameter.QuestionId))
                formulaResultValue = Compute(formulaHeaderId, formulaParameterValues)
                GetDynamicAnswer = New BLCheckListConfig().GetAllChildsForParent(parameter.QuestionId).FirstOrDefault(Function(answer) answer.IsNumeric)
                If save AndAlso GetDynamicAnswer IsNot Nothing Then
                    Dim errorCode, executionId As Long
                    Call New BLCheckListExecution().SaveExecution(parameter.ScheduleId, userId, GetDynamicAnswer.ID, 0, Nothing, 0, Nothing, InsertFormulaResults(formulaParameterValues, formulaHeaderId, userId), errorCode, checklistExecutionId:=executionId)
                    checklistExecutionId = If(executionId = 0, CType(Nothing, Long?), executionId)
                End If
            Next
        End Function
    End Class
End Namespace
