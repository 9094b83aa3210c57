Imports PI.Entity

Namespace PI.Business
    ''' The shared project defaults: the ProjectDefaultValues row of UserId 0.
    Public Class BLProjectDefaultValuesConfig
        Function GetProjectDefaultValues() As ProjectDefaultValues
            ' Nothing when no shared row exists yet.
            Return DataHelper.QueryFirst(Of ProjectDefaultValues)("SELECT * FROM ProjectDefaultValues WHERE UserId = 0")
        End Function

        Function SaveProjectDefaultValuesConfig(objData As ProjectDefaultValues) As Integer
            objData.UserId = 0
            ' UserId is forced to 0 and the existing row's id is reused, so Save updates the
            ' single shared row; with none yet, the id is 0 and a new row is made.
            objData.ProjectDefaultValuesId = If(GetProjectDefaultValues()?.ProjectDefaultValuesId, 0)
            Return DataHelper.Save("ProjectDefaultValues", objData)
        End Function
    End Class
End Namespace
