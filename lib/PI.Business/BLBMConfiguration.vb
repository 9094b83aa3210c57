Imports PI.Entity

Namespace PI.Business
    ''' The batch configuration: one row.
    Public Class BLBMConfiguration
        Private Const FirstId = "SELECT BMConfigurationId FROM BMConfiguration ORDER BY BMConfigurationId LIMIT 1"

        ''' Nothing until saved once.
        Function GetBMConfigurationValues() As BMConfiguration
            Return DataHelper.QueryFirst(Of BMConfiguration)("SELECT * FROM BMConfiguration WHERE BMConfigurationId = (" & FirstId & ")")
        End Function

        ''' Saved over the one row, whatever id is given; returns its id.
        Function SaveBMConfigurationValues(objData As BMConfiguration) As Integer
            objData.BMConfigurationId = Convert.ToInt64(DataHelper.Scalar(FirstId))
            Return DataHelper.Save("BMConfiguration", objData)
        End Function
    End Class
End Namespace
