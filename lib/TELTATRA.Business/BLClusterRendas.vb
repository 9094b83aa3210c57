Namespace TELTATRA.Business
    Public Class BLClusterRendas
        Inherits IdRecord(Of PI.Entity.ClusterRendas)

        Function GetAllClusterRendasPaging(clusterId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ClusterRendas)
            ' The cluster filter goes in as its own condition, with clusterId bound to its
            ' placeholder, so the search and the jt paging and sorting values apply only within
            ' that cluster. recordCount is filled by reference.
            Return JtPage("ClusterId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clusterId)
        End Function

        Function GetClusterRendasbyID(clusterRendasId As Integer) As PI.Entity.ClusterRendas
            Return ById(clusterRendasId)
        End Function

        ''' Returns the renda's id; 0 where its cluster already has one of that description.
        Function SaveClusterRendas(clusterRendas As PI.Entity.ClusterRendas) As Integer
            ' ID <> ? leaves the renda itself out of the check, so saving it again under its own
            ' description is not taken as a clash.
            If Rows("Description = ? AND ClusterId = ? AND ID <> ?", clusterRendas.Description, clusterRendas.ClusterId, clusterRendas.ID).Any() Then Return 0
            Return CInt(Save(clusterRendas))
        End Function

        Function DeleteClusterRendas(clusterRendasId As Integer) As Boolean
            Return Delete(clusterRendasId)
        End Function
    End Class
End Namespace
