Namespace TELTATRA.Business
    Public Class BLGYRScoreConfiguration
        Inherits IdRecord(Of PI_GYRScoreConfiguration)

        Function GetAllGYRScoreConfigurationPaging(report As Long, cl As Integer, v As Long, q As String, i As Integer, n As Integer, o As String, ByRef c As Long) As List(Of PI_GYRScoreConfiguration)
            Return JtPage("? IN (0, ID_ReportConfig) AND ClientID = ? AND VerticalId = ?", q, i, n, o, c, report, cl, v)
        End Function

        Function GetGYRScoreConfigurationbyID(id As Integer) As PI_GYRScoreConfiguration
            Return ById(id)
        End Function

        ''' 0 where the minimum is above the maximum.
        Function SaveGYRConfiguration(o As PI_GYRScoreConfiguration) As Long
            Return If(o.MinScore > o.MaxScore, 0, Save(o))
        End Function

        Function DeleteGYRConfiguration(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class

    Public Class PI_GYRScoreConfiguration
        Property ID As Long
        Property ID_ReportConfig As Long
        Property ClientID As Integer
        Property VerticalId As Long
        Property Description As String
        Property MinScore As Decimal
        Property MaxScore As Decimal
    End Class
End Namespace
