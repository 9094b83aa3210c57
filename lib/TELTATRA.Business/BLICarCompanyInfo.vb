Namespace TELTATRA.Business
    ''' The ICar company and workshops a client works with, one row per client (table ICarCompanyInfo).
    Public Class BLICarCompanyInfo
        Property ICarCompanyInfoId As Long
        Property ClientId As Integer
        Property CompanyId As String
        Property CompanyName As String
        Property WorkshopId As String
        Property WorkshopName As String
        Property SectionWorkshopId As String

        Function GetDatabyClientAddressId(clientId As Integer) As BLICarCompanyInfo
            Return DataHelper.QueryFirst(Of BLICarCompanyInfo)("SELECT * FROM ICarCompanyInfo WHERE ClientId = ?", clientId)
        End Function

        ''' The client's row is changed where it has one; returns its id.
        Function SaveData(companyInfo As BLICarCompanyInfo) As Long
            companyInfo.ICarCompanyInfoId = Convert.ToInt64(If(DataHelper.Scalar("SELECT ICarCompanyInfoId FROM ICarCompanyInfo WHERE ClientId = ?", companyInfo.ClientId), 0))
            Return DataHelper.Save("ICarCompanyInfo", companyInfo)
        End Function

        Function DeleteData(clientId As Integer) As Long
            Return DataHelper.Execute("DELETE FROM ICarCompanyInfo WHERE ClientId = ?", clientId)
        End Function
    End Class
End Namespace
