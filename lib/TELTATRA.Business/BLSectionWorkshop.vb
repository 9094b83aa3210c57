Namespace TELTATRA.Business
    ''' The section of the workshop (client address) an employee works in.
    Public Class BLSectionWorkshop
        Inherits ConfigRecord(Of BLSectionWorkshop)
        Property SectionWorkshopId As Long
        Property EmployeeId As Integer
        Property ClientAddressId As Integer
        Property SectionValue As String
        Property SectionDescription As String

        ''' The employee's row at the address changed, else added; its id.
        Function SaveOrUpdateSectionWorkshop(EmployeeId As Integer, clientAddressId As Integer, sectionValue As String, sectionDescription As String) As Long
            Dim section = If(Rows("EmployeeId = ? AND ClientAddressId = ?", EmployeeId, clientAddressId).FirstOrDefault(), New BLSectionWorkshop With {.EmployeeId = EmployeeId, .ClientAddressId = clientAddressId})
            section.SectionValue = sectionValue
            section.SectionDescription = sectionDescription
            Return DataHelper.Save("SectionWorkshop", section)
        End Function
    End Class
End Namespace
