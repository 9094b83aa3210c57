Namespace TELTATRA.Business
    ''' A control laid out on a form (container); IsSelected: kept on the form.
    Public Class BLDynamicControls
        Property DynamicControlsId As Long
        Property ContainerName As String
        Property ControlType As String
        Property ControlName As String
        Property ControlText As String
        Property IsSelected As Boolean

        ''' <summary>
        ''' A control's key: container, type and name; the existence check and the update use the
        ''' same clause so both address the same row.
        ''' </summary>
        Private Const Same = "ContainerName = ? AND ControlType = ? AND ControlName = ?"

        Shared Function GetStoreddbControlsName(ContainerName As String) As List(Of BLDynamicControls)
            ' Ordered by id, so in the order the controls were stored.
            Return DataHelper.Query(Of BLDynamicControls)("SELECT * FROM DynamicControls WHERE ContainerName = ? ORDER BY DynamicControlsId", ContainerName)
        End Function

        Shared Function IsexistIndatabase(ContainerName As String, ControlType As String, ControlName As String) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM DynamicControls WHERE " & Same, ContainerName, ControlType, ControlName) IsNot Nothing
        End Function

        ''' True when every control was added (none was stored already).
        Shared Function InsertDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
            ' AndAlso skips the insert for a stored control; e.g. three controls of which one
            ' exists: two are inserted, 2 is not 3, so False though the inserts stay.
            Return Lstupdatedata.Where(Function(control) Not IsexistIndatabase(control.ContainerName, control.ControlType, control.ControlName) AndAlso DataHelper.Insert("DynamicControls", control) > 0).Count() = Lstupdatedata.Count
        End Function

        ''' True when every control was found and updated.
        Shared Function UpdateDynamicsDatas(Lstupdatedata As List(Of BLDynamicControls)) As Boolean
            ' Every control is attempted; one not found leaves the others updated but makes the
            ' result False.
            Return Lstupdatedata.Where(Function(control) DataHelper.Execute("UPDATE DynamicControls SET ControlText = ?, IsSelected = ? WHERE " & Same, control.ControlText, control.IsSelected, control.ContainerName, control.ControlType, control.ControlName) > 0).Count() = Lstupdatedata.Count
        End Function

        Shared Function DeleteFormsUnselectedControls() As Boolean
            ' Removes the unselected controls of every container at once; True when any row went.
            Return DataHelper.Execute("DELETE FROM DynamicControls WHERE NOT IsSelected") > 0
        End Function
    End Class
End Namespace
