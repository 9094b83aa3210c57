Imports TELTATRA.Business

Namespace PI.Business
    Public Class BLCluster
        Inherits IdRecord(Of PI.Entity.Cluster)

        Function GetAllClusterPaging(search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Cluster)
            Return JtPage("1", search, jtStartIndex, jtPageSize, jtSorting, recordCount)
        End Function

        Function GetClusterbyID(clusterId As Integer) As PI.Entity.Cluster
            Return ById(clusterId)
        End Function

        ''' Returns the cluster's id; 0 where another cluster has that description.
        Function SaveCluster(cluster As PI.Entity.Cluster) As Integer
            If Rows("Description = ? AND ID <> ?", cluster.Description, cluster.ID).Any() Then Return 0
            Return CInt(Save(cluster))
        End Function

        ''' A cluster that still has rendas is kept (False).
        Function DeleteCluster(clusterId As Integer) As Boolean
            If CInt(DataHelper.Scalar("SELECT count(*) FROM ClusterRendas WHERE ClusterId = ?", clusterId)) > 0 Then Return False
            Return Delete(clusterId)
        End Function

        ''' The rent (achievement) logs of objects in the cluster: a cluster that has any is in use.
        Function CheckClusterRendasDependency(clusterId As Integer) As Integer
            Return DataHelper.Scalar("SELECT count(*) FROM ObjectClusterLog WHERE ClusterID = ?", clusterId)
        End Function
    End Class
End Namespace
