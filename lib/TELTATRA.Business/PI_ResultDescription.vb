Namespace TELTATRA.Business
    ''' How a checklist's result (A, P or F) is described, and whether it asks for a validity date.
    Public Class PI_ResultDescription
        Property ID As Long
        Property ChecklistId As Long
        Property Result As String
        Property Description As String
        Property EnableValidityDate As Boolean?
        Property MandatoryValidityDate As Boolean?
    End Class
End Namespace
