Namespace TELTATRA.Business
    Partial Public Class BLRig
        Inherits IdRecord(Of PI.Entity.Rig)

        ''' Returns the rig's id; 0 where its location already has a rig of that description.
        Function SaveRigMaster(rig As PI.Entity.Rig) As Long
            ' The rig's own ID is excluded, so an edited rig that keeps its description and
            ' location passes the check; the test runs before Save, so a duplicate is never
            ' written.
            If Rows("Description = ? AND ID_LocationMaster = ? AND ID <> ?", rig.Description, rig.ID_LocationMaster, rig.ID).Any() Then Return 0
            Return Save(rig)
        End Function

        Function GetAllRigPaging(search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, locationId As Long, ByRef recordCount As Long) As List(Of PI.Entity.Rig)
            ' Only rigs of location locationId are paged; locationId fills the condition's one
            ' placeholder.
            Return JtPage("ID_LocationMaster = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, locationId)
        End Function

        Function DeleteRigMaster(rigId As Long) As Boolean
            Return Delete(rigId)
        End Function

        Function GetRigByID(ID As Long) As PI.Entity.Rig
            Return ById(ID)
        End Function
    End Class
End Namespace
