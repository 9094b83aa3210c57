Namespace TELTATRA.Business
    ''' <summary>
    ''' An employee's credit, debit and balance, held as plain properties with no queries.
    ''' </summary>
    Public Class BLCurrentAccountAmounts
        Property EmployeeId As Long
        Property Credit As Decimal
        Property Debit As Decimal
        Property Balance As Decimal
    End Class
End Namespace
