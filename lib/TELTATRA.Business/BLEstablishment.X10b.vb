Namespace TELTATRA.Business
    Partial Public Class BLEstablishment
        ''' The inspection's object is valid until the date, due again the interval (D days, M months, else years) after it; returns the rows changed.
        Function UpdateEstablishmentValidityDate(userId As Integer, scheduleId As Long, validityDate As DateTime, validityIntervalType As String, validityInterval As Integer) As Long
            Return DataHelper.Execute("UPDATE Establishment SET validityDate = ?, nextDate = datetime(?, '+' || ? || CASE upper(?) WHEN 'D' THEN ' days' WHEN 'M' THEN ' months' ELSE ' years' END) WHERE establishmentId = (SELECT establishmentId FROM Schedule WHERE scheduleId = ?)",
                validityDate, validityDate, validityInterval, validityIntervalType, scheduleId)
        End Function
    End Class
End Namespace
