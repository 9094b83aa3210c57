Namespace PI.Business
    Partial Public Class BLUsers
        ''' Checked: the employee gets the enterprise (once per vertical); unchecked: loses it.
        Sub AssignEnterprise(employeeId As Integer, enterpriseId As Integer, verticalId As Long, isChecked As Boolean)
            DataHelper.Execute("DELETE FROM UserEnterprise WHERE UserId = ? AND ClientId = ? AND VerticalId = ?", employeeId, enterpriseId, verticalId)
            If isChecked Then DataHelper.Execute("INSERT INTO UserEnterprise (UserId, ClientId, VerticalId) VALUES (?, ?, ?)", employeeId, enterpriseId, verticalId)
        End Sub
    End Class
End Namespace
