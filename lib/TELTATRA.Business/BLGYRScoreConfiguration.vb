Namespace TELTATRA.Business
    ''' <summary>
    ''' Reads and writes score bands, the PI_GYRScoreConfiguration rows, through its IdRecord base.
    ''' </summary>
    Public Class BLGYRScoreConfiguration
        Inherits IdRecord(Of PI_GYRScoreConfiguration)

        Function GetAllGYRScoreConfigurationPaging(reportConfigId As Long, clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI_GYRScoreConfiguration)
            ' A reportConfigId of 0 matches every report configuration; the client and vertical
            ' must always match.
            Return JtPage("? IN (0, ID_ReportConfig) AND ClientID = ? AND VerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, reportConfigId, clientId, verticalId)
        End Function

        Function GetGYRScoreConfigurationbyID(id As Integer) As PI_GYRScoreConfiguration
            Return ById(id)
        End Function

        ''' 0 where the minimum is above the maximum.
        Function SaveGYRConfiguration(scoreConfiguration As PI_GYRScoreConfiguration) As Long
            ' Equal bounds are accepted. A band of 50 to 40 returns 0 without saving.
            Return If(scoreConfiguration.MinScore > scoreConfiguration.MaxScore, 0, Save(scoreConfiguration))
        End Function

        Function DeleteGYRConfiguration(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class

    ''' <summary>
    ''' A band of scores from MinScore to MaxScore, named by Description, for a client, vertical and
    ''' report configuration.
    ''' </summary>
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
