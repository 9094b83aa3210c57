Namespace TELTATRA.Business
    ''' <summary>
    ''' Lists whose values live in CascadingDropdown and whose levels live in CascadingLevelDetails.
    ''' Both tables point back here through CascadingMasterID.
    ''' </summary>
    Public Class BLCascadingDropdownMaster
        Function GetCascadingDropdownMasterByID(id As Integer) As CascadingDropdownMaster
            Return DataHelper.QueryFirst(Of CascadingDropdownMaster)("SELECT * FROM CascadingDropdownMaster WHERE ID = ?", id)
        End Function

        ''' Returns the list's id; 0 where another list has its description.
        Function SaveCascadingMasterType(objData As CascadingDropdownMaster) As Integer
            ' A description must be unique across all lists. Leaving out the row's own ID lets an
            ' edit keep its description.
            If CInt(DataHelper.Scalar("SELECT count(*) FROM CascadingDropdownMaster WHERE ID <> ? AND Description = ?", objData.ID, objData.Description)) > 0 Then Return 0
            ' Save's Long result is narrowed with CInt, which throws OverflowException above
            ' Integer.MaxValue.
            Return CInt(DataHelper.Save("CascadingDropdownMaster", objData))
        End Function

        ''' The list goes with its levels and values.
        Function DeleteCascadingMaster(id As Integer) As Boolean
            ' Rows that point at the list go before the list row itself. Only the last delete
            ' decides the result, so False means no master row was removed, even where values or
            ' levels were.
            DataHelper.Execute("DELETE FROM CascadingDropdown WHERE CascadingMasterID = ?", id)
            DataHelper.Execute("DELETE FROM CascadingLevelDetails WHERE CascadingMasterID = ?", id)
            Return DataHelper.Execute("DELETE FROM CascadingDropdownMaster WHERE ID = ?", id) > 0
        End Function

        Function GetAllCascadingDropdownMaster(search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of CascadingDropdownMaster)
            Dim rowCount As Integer
            ' Assigning to the function name sets the return value while the next line still runs.
            ' PageFrom reports the total through an Integer local, which is then widened into the
            ' Long ByRef recordCount.
            GetAllCascadingDropdownMaster = DataHelper.PageFrom(Of CascadingDropdownMaster)("SELECT * FROM CascadingDropdownMaster WHERE Description LIKE ?", jtStartIndex, jtPageSize, rowCount, jtSorting, DataHelper.Contains(search))
            recordCount = rowCount
        End Function

        Function GetCascadingMasterDescriptions() As List(Of CascadingDropdownMaster)
            Return DataHelper.Query(Of CascadingDropdownMaster)("SELECT * FROM CascadingDropdownMaster ORDER BY Description")
        End Function
    End Class
End Namespace
