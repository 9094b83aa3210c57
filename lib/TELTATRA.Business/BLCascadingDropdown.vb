Namespace TELTATRA.Business
    Public Class BLCascadingDropdown
        Function GetAllCascadingDropdownByMaster(masterId As Integer) As List(Of CascadingDropdown)
            Return DataHelper.Query(Of CascadingDropdown)("SELECT * FROM CascadingDropdown WHERE CascadingMasterID = ? ORDER BY ParentID, Description", masterId)
        End Function
    End Class
End Namespace
