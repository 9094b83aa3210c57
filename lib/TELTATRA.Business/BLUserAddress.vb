Namespace TELTATRA.Business
    Public Class BLUserAddress
        ''' One address per employee: saving again replaces it. Returns the address row's id.
        Function SaveUserAddress(objData As PI.Entity.UserDetails) As Integer
            ' Nothing here means the employee has no address row yet.
            Dim addressId = DataHelper.Scalar("SELECT EmployeeAddressId FROM EmployeeAddress WHERE EmployeeId = ?", objData.UserId)
            ' The insert and last_insert_rowid() run as one command, so the new row's id comes
            ' back in the same call.
            If addressId Is Nothing Then Return DataHelper.Scalar("INSERT INTO EmployeeAddress (EmployeeId, Address) VALUES (?, ?); SELECT last_insert_rowid()", objData.UserId, objData.Address)
            ' An existing row is updated in place, keeping its id.
            DataHelper.Execute("UPDATE EmployeeAddress SET Address = ? WHERE EmployeeAddressId = ?", objData.Address, addressId)
            Return addressId
        End Function
    End Class
End Namespace
