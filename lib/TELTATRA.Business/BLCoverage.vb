Namespace TELTATRA.Business
    ''' <summary>
    ''' Coverages keyed by id and identified by a description that must be unique.
    ''' </summary>
    Public Class BLCoverage
        Inherits ConfigRecord(Of BLCoverage)
        Property CoverageId As Long
        Property Description As String

        Function GetAllCoverages() As List(Of BLCoverage)
            Return Rows("1 ORDER BY Description")
        End Function

        Function InsertCoverages(CoverageEntity As BLCoverage) As String
            ' Nothing is passed as the message key, so only the returned value tells the caller
            ' the outcome.
            Return SaveRecord(CoverageEntity, CheckDuplicationForCoverage(CoverageEntity.Description, CoverageEntity.CoverageId), Nothing)
        End Function

        Function UpdateCoverages(CoverageEntity As BLCoverage) As String
            ' Same path as insert, with the same duplicate rule.
            Return InsertCoverages(CoverageEntity)
        End Function

        Function GetCoverage(CoverageId As Long) As List(Of BLCoverage)
            Return ById(CoverageId)
        End Function

        Function DeleteCoverages(CoverageId As Long) As String
            Return DeleteRecord(CoverageId)
        End Function

        Function FilterCoverage(description As String) As List(Of BLCoverage)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Function CheckDuplicationForCoverage(description As String, CoverageId As Integer) As Integer
            ' The description must be unique across all coverages, with the coverage's own id left
            ' out.
            Return CountOthers(CoverageId, "Description = ?", description)
        End Function

        Function GetPagingCoverage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCoverage)
            ' Sorts by Description through the base's PageOf, with the filter passed on as given.
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function
    End Class
End Namespace
