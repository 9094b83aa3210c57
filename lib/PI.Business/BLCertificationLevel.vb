Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' Manages a client's certification levels. Listing and saving are scoped by the caller's
    ''' clientId, and saving rejects a description already used in the same client and vertical. One
    ''' more query reads a single level's extended-description flag straight from the
    ''' CertificationLevel table.
    ''' </summary>
    Public Class BLCertificationLevel
        Inherits IdRecord(Of CertificationLevel)

        Function GetAllCertificationLevelPaging(clientId As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of CertificationLevel)
            Return JtPage("ClientId = ?", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, clientId)
        End Function

        Function GetCertificationLevelbyID(ID As Integer) As CertificationLevel
            Return ById(ID)
        End Function

        ''' A description the vertical has is not saved (0).
        Function SaveCertificationLevel(objData As CertificationLevel, clientId As Integer, verticalId As Integer) As Integer
            ' Duplicates are judged per client and vertical together. The row's own ID is
            ' excluded, so an update that keeps its description is accepted.
            If Rows("ClientId = ? AND VerticalId = ? AND Description = ? AND ID <> ?", clientId, verticalId, objData.Description, objData.ID).Any() Then Return 0
            objData.ClientId = clientId
            objData.VerticalId = verticalId
            Return Save(objData)
        End Function

        Function DeleteCertificationLevel(ID As Integer) As Boolean
            Return Delete(ID)
        End Function

        Function CheckExtendedDescriptionMandatoryForLevel(ID As Long) As Boolean
            ' Convert.ToBoolean maps a stored 0 to False and any other number to True. If Scalar
            ' yields Nothing for an unknown ID, the result is False.
            Return Convert.ToBoolean(DataHelper.Scalar("SELECT IsExtendedDescriptionMandatory FROM CertificationLevel WHERE ID = ?", ID))
        End Function
    End Class
End Namespace
