' Exposes property-inspector service operations by handing each request to a newly created
' business-layer object and returning its result. Employee lookup converts unexpected exceptions
' into a service fault tagged with the method name. The certificate list call also writes a log
' entry built from the record count that the business layer returns by reference.
Imports CH.ServiceContract


Partial Public Class PropertyInspector
    Implements IPropertyInspector


    Public Function InsertOrUpdateAdditionalSignature(additionalSignature As PI.Entity.PI_CheckListAdditonalSignature, UserId As Long) As Long Implements IPropertyInspector.InsertOrUpdateAdditionalSignature

        ' Returns the business layer's Long result unchanged and does not wrap exceptions, unlike
        ' the employee lookup below.
        Return New PI.Business.BLPI_CheckListAdditonalSignature().InsertOrUpdateAdditionalSignature(additionalSignature, UserId)

    End Function

    Public Function GetEmployeeDetailsByID(ID As Integer) As PI.Entity.UserDetails Implements IPropertyInspector.GetEmployeeDetailsByID
        Try
            Dim userDetails As PI.Entity.UserDetails = New PI.Business.BLUsers().GetEmployeeDetailsByID(ID)
            Return userDetails
        Catch ex As WebFaultException(Of Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other exception becomes a PIException labelled "GetEmployeeDetailsByID".
            Throw Business.ExceptionContainer.PIException(ex, "GetEmployeeDetailsByID")
        End Try
    End Function

    ''' <summary>
    ''' recordCount is ByRef: the caller's value is overwritten with the count the business layer
    ''' reports.
    ''' </summary>
    Public Function GetCertificateGenerationList(technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, InspectionFromDate As DateTime, InspectionToDate As DateTime, certificateStatus As String, inspectionResult As String, sentEmailStatus As Boolean, printedStatus As Boolean, SelectStatus As String, ID_Product As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Nullable(Of DateTime), lastMailedDateFilter As Nullable(Of DateTime), lastPrintedDateFilter As Nullable(Of DateTime), delegationAddressId As Integer, ByVal paperOrEmail As String, isAllowToShareCetificate As Short) As List(Of Business.BLCertificateGeneration) Implements IPropertyInspector.GetCertificateGenerationList

        Dim objList As New Business.BLCertificateGeneration
        Dim lst As New List(Of Business.BLCertificateGeneration)
        ' This call sets recordCount, so the logging below must come after it.
        lst = objList.GetCertificateGenerationList(technicianID, pageIndex, pageSize, recordCount, filterContition, InspectionFromDate, InspectionToDate, certificateStatus, inspectionResult, sentEmailStatus, printedStatus, SelectStatus, ID_Product, requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId, paperOrEmail, isAllowToShareCetificate)
        ' Records one entry per request, for example "Record Count : 42" when 42 records match.
        PI.Logging.BLLogging.InsertLogging(technicianID, CH.Business.BaseBusiness.GetCurrentDateTime(Date.MinValue, Nothing), PI.Logging.BLLogging.DeviceType.ServiceApp, "Certificate Generation List", "Record Count : " + recordCount.ToString())
        Return lst

    End Function

End Class
