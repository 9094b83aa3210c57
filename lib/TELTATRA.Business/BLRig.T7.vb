Namespace TELTATRA.Business
    Partial Public Class BLRig
        Function GetRigByID(ID As Long) As PI.Entity.Rig
            Return ById(ID)
        End Function
    End Class
End Namespace
