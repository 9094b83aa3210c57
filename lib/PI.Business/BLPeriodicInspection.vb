Namespace PI.Business
    Public Class BLPeriodicInspection
        ''' The object's next inspection date follows the saved setting.
        Function SavePeriodicInspections(periodicInspection As TELTATRA.Business.PeriodicInspection) As Long
            Dim savedId = DataHelper.Save("PeriodicInspection", periodicInspection)
            ' Only a positive saved id updates Establishment, whose nextDate takes the
            ' inspection's NextDate; otherwise the id is returned without that update.
            If savedId > 0 Then DataHelper.Execute("UPDATE Establishment SET nextDate = ? WHERE establishmentId = ?", periodicInspection.NextDate, periodicInspection.EstablishmentId)
            Return savedId
        End Function
    End Class
End Namespace
