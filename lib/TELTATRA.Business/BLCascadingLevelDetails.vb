Namespace TELTATRA.Business
    Public Class BLCascadingLevelDetails
        ''' LevelID 0: all the list's levels.
        Function GetCascadingLevelDetailsByLevelID(cascadingMasterId As Integer, levelId As Integer) As List(Of CascadingLevelDetails)
            Return DataHelper.Query(Of CascadingLevelDetails)("SELECT * FROM CascadingLevelDetails WHERE CascadingMasterID = ? AND ? IN (0, LevelID) ORDER BY LevelID", cascadingMasterId, levelId)
        End Function

        ''' A level the list already has is updated, whatever id is given; returns the level's id.
        Function SaveOrUpdateCascadingLevel(objData As CascadingLevelDetails) As Long
            objData.ID = Convert.ToInt64(If(DataHelper.Scalar("SELECT ID FROM CascadingLevelDetails WHERE CascadingMasterID = ? AND LevelID = ?", objData.CascadingMasterID, objData.LevelID), objData.ID))
            Return DataHelper.Save("CascadingLevelDetails", objData)
        End Function
    End Class
End Namespace
