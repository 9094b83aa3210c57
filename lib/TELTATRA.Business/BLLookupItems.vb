Namespace TELTATRA.Business
    Public Class BLLookupItems
        Public Enum LookupTypes
            TaskManagerStatus
        End Enum

    End Class
End Namespace
