Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        Function GetUserID(email As String) As Integer
            ' Email matches regardless of letter case; where Scalar yields Nothing, If turns it
            ' into 0.
            Return CInt(If(DataHelper.Scalar("SELECT UserId FROM Users WHERE Email = ? COLLATE NOCASE", email), 0))
        End Function
    End Class
End Namespace
