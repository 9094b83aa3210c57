Namespace TELTATRA.Business
    Partial Public Class BLReportGeneration
        ''' The inspection's report (see the shorter GenerateReport); isEmail: mailed to its object as well.
        Function GenerateReport(scheduleId As Integer, reportTemplateId As Integer, templateVersionId As Integer, formatType As Integer, ByRef errorCode As String, reportTemplateCode As Long, format As String, answerTypeIds As String, languageId As Integer, loginUserId As Integer, isEmail As Boolean) As String
            Dim filePath = GenerateReport(scheduleId, reportTemplateId, templateVersionId, formatType, errorCode, reportTemplateCode, format)
            If isEmail AndAlso filePath IsNot Nothing Then Send(filePath, {New BLReportGeneration With {.ScheduleId = scheduleId}}.ToList(), loginUserId, errorCode)
            Return filePath
        End Function
    End Class
End Namespace
