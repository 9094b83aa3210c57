Namespace PI.Entity
    ''' An inspection of the checklist with the result stays valid ValidityInterval days (D), months (M) or years (Y).
    Public Class ValidityDateSetting
        Property ID As Long
        Property ChecklistId As Integer
        Property InspectionResult As String
        Property ValidityIntervalType As String
        Property ValidityInterval As Integer
        Property ValidityDate As Date?
    End Class
End Namespace
