Namespace TELTATRA.Business
    Partial Public Class BLCheckListExeImages
        Function GetImageData_Ipad(m_intChecklistExeDetailsId As Long, Optional m_intImageId As Long = 0) As List(Of BLCheckListExeImages)
            Return GetImageData_Ipad(m_intChecklistExeDetailsId, m_intImageId, Nothing)
        End Function
    End Class
End Namespace
