Namespace PI.Business
    Partial Public Class BLCluster
        ''' The rent (achievement) logs of objects in the cluster: a cluster that has any is in use.
        Function CheckClusterRendasDependency(clusterId As Integer) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM ObjectClusterLog WHERE ClusterID = ?", clusterId)
        End Function
    End Class
End Namespace
