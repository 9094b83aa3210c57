Namespace PI.Entity
    Public Class BPMDefintion

    End Class
End Namespace
