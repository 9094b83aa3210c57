Namespace TELTATRA.Business
    ''' <summary>
    ''' Values of cascading dropdown lists. Each row belongs to a list through CascadingMasterID and
    ''' sits under another value through ParentID, so every list forms a tree of values.
    ''' </summary>
    Public Class BLCascadingDropdown
        Function GetAllCascadingDropdownByMaster(masterId As Integer) As List(Of CascadingDropdown)
            ' Ordering by ParentID first keeps each parent's values together, sorted by
            ' Description within each group.
            Return DataHelper.Query(Of CascadingDropdown)("SELECT * FROM CascadingDropdown WHERE CascadingMasterID = ? ORDER BY ParentID, Description", masterId)
        End Function

        ''' The value ID and the values under it; ID 0: all the values under ParentID. Returns the values deleted.
        Function DeleteCascadingDropdownValues(id As Long, cascadingMasterId As Integer, parentId As Long) As Long?
            ' The third parameter fills the ParentID test. With id 0, parentId goes there, so the
            ' ID test only matches a row whose ID is 0. Otherwise id fills both tests and the
            ' delete reaches one level down. For example, id 7 removes row 7 and the rows whose
            ' ParentID is 7, but not their children.
            Return DataHelper.Execute("DELETE FROM CascadingDropdown WHERE CascadingMasterID = ? AND (ID = ? OR ParentID = ?)", cascadingMasterId, id, If(id = 0, parentId, id))
        End Function

        Function GetCascadingDropdownValuesByParentID(cascadingMasterId As Integer, parentId As Long) As List(Of CascadingDropdown)
            Return DataHelper.Query(Of CascadingDropdown)("SELECT * FROM CascadingDropdown WHERE CascadingMasterID = ? AND ParentID = ? ORDER BY Description", cascadingMasterId, parentId)
        End Function

        ''' Returns the value's id; 0 where its parent already has that description.
        Function SaveCascadingDropDown(objData As CascadingDropdown) As Long
            ' A description must be unique per list and parent, so the same text may repeat under
            ' another parent. ID <> objData.ID leaves out the row being saved, so an edit can keep
            ' its own description.
            If CInt(DataHelper.Scalar("SELECT count(*) FROM CascadingDropdown WHERE ID <> ? AND CascadingMasterID = ? AND ParentID = ? AND Description = ?", objData.ID, objData.CascadingMasterID, objData.ParentID, objData.Description)) > 0 Then Return 0
            Return DataHelper.Save("CascadingDropdown", objData)
        End Function
    End Class
End Namespace
