Namespace TELTATRA.Business
    ''' A completed inspection's statistics; a result other than A allows a clone (a re-inspection).
    Public Class InspectionCompleteInfo
        Inherits InspectionStatistics
        Property IsAllowClone As Boolean
        Property EnableValidity As Boolean
        Property MandatoryValidity As Boolean
    End Class
End Namespace
