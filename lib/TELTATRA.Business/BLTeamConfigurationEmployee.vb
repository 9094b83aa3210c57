Namespace TELTATRA.Business
    Public Class BLTeamConfigurationEmployee

    End Class
End Namespace
