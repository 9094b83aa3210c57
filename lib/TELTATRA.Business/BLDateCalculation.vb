Namespace TELTATRA.Business
    ''' Dates of a project object's reports; Date.MinValue where there is none.
    Public Class BLDateCalculation
        Private Shared Function DateOf(value As Object) As Date
            Return If(value Is Nothing, Date.MinValue, CDate(value))
        End Function

        ''' The latest target date of the object's subreports of the subtemplate.
        Shared Function GetSubReportPrezoLimit(RelatorioSubTemplateId As Integer, ProjectObjectId As Integer) As Date
            Return DateOf(DataHelper.Scalar("SELECT max(TargetDate) FROM ProjectRelatorio WHERE RelatorioSubTemplateId = ? AND ProjectObjectId = ?", RelatorioSubTemplateId, ProjectObjectId))
        End Function

        ''' The earliest target date of the object's reports not yet delivered.
        Shared Function GetRelatorioDeadlineDate(pProjectObjectID As Integer) As Date
            Return DateOf(DataHelper.Scalar("SELECT min(TargetDate) FROM ProjectRelatorio WHERE ProjectObjectId = ? AND ActualDeliveryDate IS NULL", pProjectObjectID))
        End Function
    End Class
End Namespace
