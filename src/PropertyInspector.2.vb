' Exposes part of the IPropertyInspector service contract, covering pending-inspection
' notifications, statistics and management reports, and reference data such as payment methods,
' districts, counties, client portal users, document-type mappings and company regions and branch
' users. Each method creates a new business-layer object, passes its arguments through and returns
' that object's result. The instance holds no state between calls. ByRef parameters are handed on
' as they are, so counts, messages and error codes written by the business layer reach the caller.
' Many methods wrap unexpected exceptions through ExceptionContainer.PIException with an operation
' name, while the methods without a Try let exceptions propagate as they were thrown.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports TELTATRA.ServiceContract
Imports TELTATRA.Business
Imports PI.Entity
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.Web.UI
Imports PI.TranslationLayer.Translations
Imports PI.Utilities.Utils
Imports PI.Logging.BLLogging
Imports PI.Entity.DBCache
Imports TELTATRA.ServiceImplementation.Util
Imports PI.Entity.DBCache.BLDBCache
Imports PI.Utilities
Imports Newtonsoft.Json
Imports TELTATRA.Business.BLPI_ARTICLE
Imports PI.Feedback.Business

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "Pending Inspection notification to technician"

    ''' <summary>
    ''' Passes the template id, the certificate list and the email flag to BLInspectionPendingList
    ''' and returns its string. errcode is ByRef, so any code written by the business layer reaches
    ''' the caller. When clientID and languageId are omitted, they are forwarded as 0, and the
    ''' business layer decides what 0 means.
    ''' </summary>
    Public Function SendNotificationToPendingInspection(RelatorioTemplateID As Integer, lstCertificate As List(Of BLCertificateGeneration), IsEmail As Boolean, ByRef errcode As String, Optional clientID As Integer = 0, Optional languageId As Integer = 0) As String Implements TELTATRA.ServiceContract.IPropertyInspector.SendNotificationToPendingInspection
        Try

            Dim objBSCertificateList As New BLInspectionPendingList
            Dim sReturn As String = objBSCertificateList.SendNotificationToPendingInspection(RelatorioTemplateID, lstCertificate, IsEmail, errcode, clientID, languageId)
            Return sReturn
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A WebFaultException(Of ExceptionContainer) is already a shaped fault, so it is
            ' re-raised as is. Without this clause the general Catch below would also match it,
            ' because it derives from Exception, and would wrap it a second time.
            Throw
        Catch ex As Exception
            ' Any other exception is turned into the service fault by
            ' ExceptionContainer.PIException. The operation name is passed in so that the fault
            ' identifies which call failed.
            Throw ExceptionContainer.PIException(ex, "SendNotificationToPendingInspection")
        End Try
    End Function

#End Region

#Region "Report - Statistics"
    ' For Statistics DGEG Report

    Public Function GetStatisticsDGEG(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByVal isShowCancelledInsp As Boolean, ByRef errorCode As String) As DataTable Implements IPropertyInspector.GetStatisticsDGEG
        ' Uses no Try, so any exception from BLStatisticsDGEG reaches the caller unwrapped. The
        ' period is given as month/year pairs, for example fromMonth 1, fromYear 2, toMonth 3,
        ' toYear 4. inspectionTypeCount and installationTypeCount are ByRef outputs that the
        ' business layer fills along with the table, as is errorCode.
        Return New BLStatisticsDGEG().GetStatisticsDGEG(isScheduleDate, fromMonth, fromYear, toMonth, toYear, inspectionTypeCount, installationTypeCount, ID_Product, delegationAddressId, isShowCancelledInsp, errorCode)
    End Function

    ' For Statistics DGEG Report Inspector

    Public Function GetStatisticsDGEGInspector(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable Implements IPropertyInspector.GetStatisticsDGEGInspector
        ' Takes the same period and counts as GetStatisticsDGEG, plus technicianId to restrict the
        ' figures. It takes no flag for cancelled inspections and has no Try, so exceptions
        ' propagate unwrapped.
        Return New BLStatisticsDGEGInspector().GetStatisticsDGEGInspector(isScheduleDate, fromMonth, fromYear, toMonth, toYear, technicianId, inspectionTypeCount, installationTypeCount, ID_Product, delegationAddressId, errorCode)
    End Function

    ' For Statistics DGEG Report county

    Public Function GetStatisticsDGEGCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As Generic.List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As DataTable Implements IPropertyInspector.GetStatisticsDGEGCounty
        ' Here delegationAddressId is ByRef, unlike in the other statistics calls, so
        ' BLStatisticsDGEGCounty can change it and the caller sees the new value. Only
        ' inspectionTypeCount comes back as a count; there is no installation-type output.
        Return New BLStatisticsDGEGCounty().GetStatisticsDGEGCounty(isScheduleDate, fromMonth, fromYear, toMonth, toYear, ids_Natureza, inspectionTypeCount, ID_Product, delegationAddressId, errorCode)
    End Function
    Public Function GetExportToExcelStatisticsDGEGOthersCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ids_Natureza As List(Of Integer), ByRef inspectionTypeCount As Integer, ID_Product As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As String Implements IPropertyInspector.GetExportToExcelStatisticsDGEGOthersCounty
        ' Uses the same business class and the same parameters as GetStatisticsDGEGCounty but
        ' returns a String rather than a DataTable. What that string holds is decided by
        ' GetExportToExcelStatisticsDGEGOthersCounty.
        Return New BLStatisticsDGEGCounty().GetExportToExcelStatisticsDGEGOthersCounty(isScheduleDate, fromMonth, fromYear, toMonth, toYear, ids_Natureza, inspectionTypeCount, ID_Product, delegationAddressId, errorCode)
    End Function
    'Export Excel
    Public Function GetStatisticsDGEGInspectorExportExcel(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, ID_Product As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable Implements IPropertyInspector.GetStatisticsDGEGInspectorExportExcel
        ' Has the same signature as GetStatisticsDGEGInspector and returns a DataTable too. The
        ' separate business method decides how the export's rows differ from the on-screen
        ' version.
        Return New BLStatisticsDGEGInspector().GetStatisticsDGEGInspectorExportExcel(isScheduleDate, fromMonth, fromYear, toMonth, toYear, technicianId, inspectionTypeCount, installationTypeCount, ID_Product, delegationAddressId, errorCode)
    End Function
#End Region

#Region "Payment Method"
    Public Function GetAllPaymentMethod() As List(Of BLPaymentMethod) Implements TELTATRA.ServiceContract.IPropertyInspector.GetAllPaymentMethod
        ' Returns whatever list BLPaymentMethod.GetAllPaymentMethod produces, without filtering or
        ' paging.
        Return New BLPaymentMethod().GetAllPaymentMethod()
    End Function

    'Insert Payment Method
    Public Function InsertPaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String Implements IPropertyInspector.InsertPaymentMethod
        ' Insert and Update both call SavePaymentMethod with identical arguments, so they behave
        ' the same at this layer. Any difference between inserting and updating is decided inside
        ' SavePaymentMethod from the entity passed in.
        Return New BLPaymentMethod().SavePaymentMethod(PaymentMethodEntity, message)
    End Function

    'Update Payment Method
    Public Function UpdatePaymentMethod(PaymentMethodEntity As BLPaymentMethod, ByRef message As String) As String Implements IPropertyInspector.UpdatePaymentMethod
        Return New BLPaymentMethod().SavePaymentMethod(PaymentMethodEntity, message)
    End Function

    ' Check duplication for Payment Method
    Public Function CheckDuplicationForPaymentMethod(PICode As String, ERPCode As String, INTCode As String, description As String, PaymentMethodId As Long) As Integer Implements IPropertyInspector.CheckDuplicationForPaymentMethod
        ' The Integer comes straight from CheckDuplicatePaymentMethod. PaymentMethodId is
        ' forwarded alongside the four text values, which lets the business layer tell the record
        ' being edited apart from other records.
        Return New BLPaymentMethod().CheckDuplicatePaymentMethod(PICode, ERPCode, INTCode, description, PaymentMethodId)
    End Function

    ' Get Payment Method Paging Data
    Public Function GetPagingPaymentMethod(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As System.Collections.Generic.List(Of BLPaymentMethod) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPagingPaymentMethod
        ' recordCount is ByRef, so the business layer returns the total match count together with
        ' the single page of rows. filterCondition and Sorting are passed through as raw strings,
        ' without any handling here.
        Return New BLPaymentMethod().GetPaymentMethodPagingData(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function
    Public Function DeletePaymentMethod(PaymentID As Long) As String Implements IPropertyInspector.DeletePaymentMethod
        ' Returns the business layer's string result for the delete unchanged. This region has no
        ' Try, so failures reach the caller as the original exception.
        Return New BLPaymentMethod().DeletePaymentMethod(PaymentID)
    End Function
    Public Function GetPaymentMethod(PaymentMethodID As Long) As BLPaymentMethod Implements IPropertyInspector.GetPaymentMethod
        Return New BLPaymentMethod().GetPaymentMethod(PaymentMethodID)
    End Function
#End Region

#Region "District"

    Public Function GetDistrict(DistrictID As Long) As BLDistrict Implements IPropertyInspector.GetDistrict
        ' Looks up a single district by id through a new BLDistrict. What comes back for an
        ' unknown id is decided by BLDistrict.GetDistrict.
        Return New BLDistrict().GetDistrict(DistrictID)
    End Function

    Public Function GetAllDistricts() As List(Of BLDistrict) Implements IPropertyInspector.GetAllDistricts
        Return New BLDistrict().GetAllDistricts()
    End Function

    Public Function InsertDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String Implements IPropertyInspector.InsertDistrict
        ' As with payment methods, InsertDistrict and UpdateDistrict both route to SaveDistrict
        ' with the same arguments. The message text is returned to the caller through the ByRef
        ' parameter.
        Return New BLDistrict().SaveDistrict(DistrictEntity, message)
    End Function

    Public Function UpdateDistrict(DistrictEntity As BLDistrict, ByRef message As String) As String Implements IPropertyInspector.UpdateDistrict
        Return New BLDistrict().SaveDistrict(DistrictEntity, message)
    End Function


    Public Function CheckDuplicationForDistrict(description As String, DistrictId As Long, CountryID As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForDistrict
        ' The district duplicate check takes CountryID and the current DistrictId along with the
        ' description. The Integer result is returned as produced by the business layer.
        Return New BLDistrict().CheckDuplicationForDistrict(description, DistrictId, CountryID)
    End Function

    ' Get District Paging Data
    Public Function GetPagingDistrict(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As System.Collections.Generic.List(Of BLDistrict) Implements TELTATRA.ServiceContract.IPropertyInspector.GetPagingDistrict
        ' Uses the same paging pattern as payment methods. The filter here is a description
        ' string, and the total row count is set through the ByRef recordCount.
        Return New BLDistrict().GetPagingDistrict(pageIndex, pageSize, recordCount, filterDescription, Sorting)
    End Function

    Public Function DeleteDistrictData(DistrictID As Long) As Long Implements IPropertyInspector.DeleteDistrictData
        ' Returns the Long produced by BLDistrict.DeleteDistrict. The service method is named
        ' DeleteDistrictData, while the business method is DeleteDistrict.
        Return New BLDistrict().DeleteDistrict(DistrictID)
    End Function

#End Region

#Region "County"

    Public Function GetCounty(CountyID As Long) As BLCounty Implements TELTATRA.ServiceContract.IPropertyInspector.GetCounty
        ' Looks up a single county by id. Like the rest of this region, it has no exception
        ' wrapping.
        Return New BLCounty().GetCounty(CountyID)
    End Function

    Public Function InsertCounty(CountyEntity As BLCounty, ByRef message As String) As String Implements IPropertyInspector.InsertCounty
        ' InsertCounty and UpdateCounty both call SaveCounty. The message string comes back
        ' through the ByRef parameter.
        Return New BLCounty().SaveCounty(CountyEntity, message)
    End Function

    Public Function UpdateCounty(CountyEntity As BLCounty, ByRef message As String) As String Implements IPropertyInspector.UpdateCounty
        Return New BLCounty().SaveCounty(CountyEntity, message)
    End Function


    Public Function CheckDuplicationForCounty(description As String, DistrictId As Long) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.CheckDuplicationForCounty
        ' The county duplicate check is scoped by DistrictId rather than by the county's own id.
        ' The Integer result passes through unchanged.
        Return New BLCounty().CheckDuplicationForCounty(description, DistrictId)
    End Function

    ' Get County Paging Data
    Public Function GetPagingCounty(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterDescription As String, Sorting As String) As List(Of BLCounty) Implements IPropertyInspector.GetPagingCounty
        Dim list As New List(Of BLCounty)
        Dim objBlCounty As New BLCounty
        ' The list produced by BLCounty.GetPagingCounty replaces the one created above.
        ' recordCount is set by reference during this call.
        list = objBlCounty.GetPagingCounty(pageIndex, pageSize, recordCount, filterDescription, Sorting)
        Return list
    End Function

    Public Function DeleteCountyData(CountyID As Long) As Long Implements IPropertyInspector.DeleteCountyData
        ' Returns the Long from BLCounty.DeleteCounty unchanged.
        Return New BLCounty().DeleteCounty(CountyID)
    End Function

#End Region

#Region "Agendamentor Info"
    Public Function GetProductIdByScheduleId(scheduleId As Long) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.GetProductIdByScheduleId
        ' Resolves the product id for a schedule through BLAgendamentor and returns the Integer
        ' without wrapping exceptions.
        Return New BLAgendamentor().GetProductIdByScheduleId(scheduleId)
    End Function

    Public Function GetAgendamentorAppointmentInfo(pScheduleFilterId As Long, ScheduleFilter As Integer, dateFrom As Date, dateTo As Date, blnChecklist As Boolean, blnTechnico As Boolean, blnAddress As Boolean, ID_Product As Integer, delegationAddressId As Integer) As List(Of AppointmentInfo) Implements IPropertyInspector.GetAgendamentorAppointmentInfo
        Dim objBLAgendamentor As New BLAgendamentor
        Dim ltResult As New List(Of AppointmentInfo)
        ' The three Boolean flags, the product and the delegation address are forwarded as given.
        ' They shape what BLAgendamentor includes for the date range dateFrom to dateTo.
        ltResult = objBLAgendamentor.GetAgendamentorAppointmentInfo(pScheduleFilterId, ScheduleFilter, dateFrom, dateTo, blnChecklist, blnTechnico, blnAddress, ID_Product, delegationAddressId)

        ' Records the calendar access only after the appointment query has succeeded. This method
        ' has no Try, so if InsertLogging throws, the caller gets that exception instead of the
        ' already-fetched list.
        InsertLogging(0, BaseBusiness.GetCurrentDateTime, DeviceType.USERCONTROL, "Calendar Schedule", "Calendar Schedule")
        Return ltResult
    End Function
    Public Function ValidateModifyEntityType(pEntityId As Long) As Integer Implements TELTATRA.ServiceContract.IPropertyInspector.ValidateModifyEntityType
        Dim result As Integer
        Try
            ' The Integer comes from BLEntity.ValidateModifyEntityType. This method catches every
            ' exception and wraps it, with no separate WebFault clause.
            result = (New BLEntity().ValidateModifyEntityType(pEntityId))
            Return result
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateModifyEntityType")
        End Try

    End Function
#End Region

#Region "Client Portal Users"
    Public Function GetClientPortalUsersPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, entityId As Long) As List(Of BLExternalUser) Implements IPropertyInspector.GetClientPortalUsersPagingData
        Try
            ' Pages client portal users for one entity. recordCount is filled through ByRef, and
            ' filterContition is passed through as a raw string.
            Return New BLExternalUser().GetClientPortalUsersPagingData(pageIndex, pageSize, recordCount, filterContition, entityId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetClientPortalUsersPagingData")
        End Try
    End Function
    Public Function GetExternalUsersById(externalUsersId As Long) As BLExternalUser Implements TELTATRA.ServiceContract.IPropertyInspector.GetExternalUsersById
        Try
            Return New BLExternalUser().GetExternalUsersById(externalUsersId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetExternalUsersById")
        End Try
    End Function
    Public Function DeleteExternalUser(externalUserId As Long) As Long Implements IPropertyInspector.DeleteExternalUser
        Try
            Return New BLExternalUser().DeleteExternalUser(externalUserId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteExternalUser")
        End Try
    End Function
    Public Function CheckDuplicateEntityPortalUserEmailId(externalUserId As Long, eMailId As String) As Boolean Implements TELTATRA.ServiceContract.IPropertyInspector.CheckDuplicateEntityPortalUserEmailId
        Try
            ' Passes externalUserId together with the email, so the business layer can tell the
            ' user being edited apart from others with the same address. It returns a Boolean.
            Return New BLExternalUser().CheckDuplicateEntityPortalUserEmailId(externalUserId, eMailId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckDuplicateEntityPortalUserEmailId")
        End Try
    End Function
#End Region

#Region "Managment"
    Public Function GetVatPercent(technicianId As Integer, scheduleId As Integer, productId As Integer) As Decimal Implements IPropertyInspector.GetVatPercent
        Try
            ' Returns the VAT percentage that BLProjectObjects works out from the technician,
            ' schedule and product. Errors are wrapped under the name GetVatPercent.
            Return New BLProjectObjects().GetVatPercent(technicianId, scheduleId, productId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetVatPercent")
        End Try
    End Function
#End Region

#Region "Get Project Key Info"
    Public Function GetProjectKeyInfo(scheduleId As Long) As ScheduledProjects Implements TELTATRA.ServiceContract.IPropertyInspector.GetProjectKeyInfo
        Try
            ' Creates a new ScheduledProjects and asks it for the key information of the given
            ' schedule. The instance it returns comes from GetProjectKeyInfo and is not
            ' necessarily the one created here.
            Return New ScheduledProjects().GetProjectKeyInfo(scheduleId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetProjectKeyInfo")
        End Try

    End Function
#End Region

#Region "Invoice Application"
    Public Function GetAllInvoiceApplication() As List(Of BLInvoiceApplication) Implements IPropertyInspector.GetAllInvoiceApplication
        Try
            ' Returns all invoice applications. Any failure is wrapped under the name
            ' GetAllInvoiceApplication.
            Return New BLInvoiceApplication().GetAllInvoiceApplication()
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllInvoiceApplication")
        End Try


    End Function
#End Region


    ''Panel Managment
    Public Function GetPanelManagementData(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As BLPanelManagement Implements IPropertyInspector.GetPanelManagementData
        Try
            ' The panel, advisory, annual and management report methods share one parameter set.
            ' iWorkingDays is ByRef, so each business class can report the working-day count it
            ' used over fromDate to toDate.
            Return New BLPanelManagement().GetPanelManagementData(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPanelManagementData")
        End Try
    End Function

    ''Panel Advisory Detail
    Function GetPanelAdvisoryDetail(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable Implements IPropertyInspector.GetPanelAdvisoryDetail
        Try
            ' Returns a DataTable instead of a BLPanelManagement object, with the same filters and
            ' the same ByRef working-day output.
            Return New BLPanelAdvisoryDetail().GetPanelAdvisoryDetail(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPanelAdvisoryDetail")
        End Try
    End Function

    ''Annual Consultant Report
    Public Function GetAnnaualConsultantReport(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable Implements IPropertyInspector.GetAnnaualConsultantReport
        Try
            Return New BLAnnualConsultantReport().GetAnnaualConsultantReport(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAnnaualConsultantReport")
        End Try
    End Function

    ''Management Report 1
    Public Function GetManagementReport_1(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable Implements IPropertyInspector.GetManagementReport_1
        Try
            ' Errors are wrapped under the business class name BLManagementReport_1 rather than
            ' the service method name. The reports 2 and 3 below follow the same pattern.
            Return New BLManagementReport_1().GetManagementReport_1(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "BLManagementReport_1")
        End Try
    End Function

    ''Management Report 2
    Public Function GetManagementReport_2(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable Implements IPropertyInspector.GetManagementReport_2
        Try
            Return New BLManagementReport_2().GetManagementReport_2(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "BLManagementReport_2")
        End Try
    End Function

    ''Management Report 3
    Public Function GetManagementReport_3(technicianId As Integer, workshopId As Long, isScheduleDate As Boolean, fromDate As Date, toDate As Date, productId As Integer, delegationAddressId As Long, ByRef iWorkingDays As Integer) As DataTable Implements IPropertyInspector.GetManagementReport_3
        Try
            Return New BLManagementReport_3().GetManagementReport_3(technicianId, workshopId, isScheduleDate, fromDate, toDate, productId, delegationAddressId, iWorkingDays)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "BLManagementReport_3")
        End Try
    End Function

#Region "Relatorio Templates Users"
    Public Function InsertRelatorioTemplateUsers(templateUsers As List(Of BLRelatorioTemplateUsers)) As Integer Implements IPropertyInspector.InsertRelatorioTemplateUsers
        Try
            ' Inserts the whole list in one business call and returns its Integer result. How an
            ' empty list is handled is decided by BLRelatorioTemplateUsers.
            Return New BLRelatorioTemplateUsers().InsertRelatorioTemplateUsers(templateUsers)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertRelatorioTemplateUsers")
        End Try
    End Function
    Public Function GetRelatorioTemplateUsers(relatorioTemplateId As Integer) As List(Of BLRelatorioTemplateUsers) Implements IPropertyInspector.GetRelatorioTemplateUsers
        Try
            ' Returns the users linked to one report template id.
            Return New BLRelatorioTemplateUsers().GetRelatorioTemplateUsers(relatorioTemplateId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRelatorioTemplateUsers")
        End Try
    End Function
    Public Function DeleteRelatorioTemplateUsers(relatorioTemplateId As Long) As String Implements IPropertyInspector.DeleteRelatorioTemplateUsers
        Try
            ' Removes the template-user links by template id, not by individual user, and returns
            ' the business layer's string.
            Return New BLRelatorioTemplateUsers().DeleteRelatorioTemplateUsers(relatorioTemplateId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteRelatorioTemplateUsers")
        End Try
    End Function
#End Region

#Region "Re-Inspection"
    Public Function ScheduleReInspection(pScheduleId As Long, CreatorUserId As Long, TechnicoId As Long, ScheduleDate As Date, starttime As Date, endTime As Date, price As Decimal, vatPercent As Decimal, requestTypeId As Long, ByRef message As String) As Long Implements IPropertyInspector.ScheduleReInspection
        Try
            ' Forwards the original schedule, technician, date and time window, price, VAT and
            ' request type to Inspection.ScheduleReInspection. It returns that call's Long, and
            ' any message is set through the ByRef parameter.
            Return New Inspection().ScheduleReInspection(pScheduleId, CreatorUserId, TechnicoId, ScheduleDate, starttime, endTime, price, vatPercent, requestTypeId, message)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ScheduleReInspection")
        End Try
    End Function
#End Region

#Region "Inspection Mails Info"
    Public Function GetPagingInspectionMailsByAgendamentorId(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, InspectionFromDate As Date, InspectionToDate As Date, agendamentorId As Long, MailSentDate As Date, MailStatus As String, API_MailStatus As String, productID As Integer, objectId As Long) As List(Of BLInspectionMails) Implements IPropertyInspector.GetPagingInspectionMailsByAgendamentorId
        Try
            Dim lstInspectionMails As New List(Of BLInspectionMails)
            Dim objBLInspectionMails As New BLInspectionMails
            ' The business call sets recordCount by reference. The logging line below depends on
            ' that, so it must stay after this call.
            lstInspectionMails = objBLInspectionMails.GetPagingInspectionMailsByAgendamentorId(pageIndex, pageSize, recordCount, filterCondition, InspectionFromDate, InspectionToDate, agendamentorId, MailSentDate, MailStatus, API_MailStatus, productID, objectId)
            ' Logs the total just returned; for example, 42 matching mails are logged as "Record
            ' Count : 42". Because this runs inside the Try, a logging failure is wrapped by
            ' PIException and the list is not returned.
            InsertLogging(0, BaseBusiness.GetCurrentDateTime, DeviceType.USERCONTROL, "Inapection Emails", "Record Count : " + recordCount.ToString)

            Return lstInspectionMails
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetPagingInspectionMailsByAgendamentorId")
        End Try
    End Function

    Public Function GetInspectionMailsById(Id As Long) As BLInspectionMails Implements IPropertyInspector.GetInspectionMailsById
        Try
            ' Looks up one inspection mail record by its id.
            Return New BLInspectionMails().GetInspectionMailsById(Id)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetInspectionMailsById")
        End Try
    End Function

    Public Function ResendInspectionMail(loMail As BLInspectionMails) As Boolean Implements IPropertyInspector.ResendInspectionMail
        Try
            ' Hands the given mail record to EmailBusiness for resending and returns its Boolean
            ' result.
            Return New EmailBusiness().ResendInspectionMail(loMail)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ResendInspectionMail")
        End Try
    End Function

#End Region

    Public Function RefershInspectionProductChecklist(managementId As Long) As Boolean Implements IPropertyInspector.RefershInspectionProductChecklist
        Try
            ' Asks BLChecklistManagement to refresh the product checklist for one management id
            ' and returns its Boolean.
            Return New BLChecklistManagement().RefershInspectionProductChecklist(managementId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "RefershInspectionProductChecklist")
        End Try
    End Function

#Region "Document Type - Product Mapping"
    Public Function GetAllDocNoProductMappingByDocNoId(docNoId As Long) As List(Of BLDocNo_ProductMapping) Implements IPropertyInspector.GetAllDocNoProductMappingByDocNoId
        Try
            ' Returns the document-number-to-product mappings for one docNoId.
            Return New BLDocNo_ProductMapping().GetAllDocNoProductMappingByDocNoId(docNoId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllDocNoProductMappingByDocNoId")
        End Try
    End Function

    Public Function InsertDocNoProductMappingByDocNoId(docNoId As Long, lstDocProduct As List(Of BLDocNo_ProductMapping)) As Boolean Implements IPropertyInspector.InsertDocNoProductMappingByDocNoId
        Try
            ' Passes the docNoId and the list of mappings in one business call and returns whether
            ' it reported success.
            Return New BLDocNo_ProductMapping().InsertDocNoProductMappingByDocNoId(docNoId, lstDocProduct)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertDocNoProductMappingByDocNoId")
        End Try
    End Function

    Public Function DeleteDocNoProductMappingByDocNoId(docNoId As Long) As Boolean Implements IPropertyInspector.DeleteDocNoProductMappingByDocNoId
        Try
            ' Deletes the mappings by docNoId. It is used alongside the insert above when a
            ' document type's product set changes.
            Return New BLDocNo_ProductMapping().DeleteDocNoProductMappingByDocNoId(docNoId)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteDocNoProductMappingByDocNoId")
        End Try
    End Function

    Public Function CheckDocumentTypeExist(DocumentType As String, year As Integer, Id As Long) As Boolean Implements IPropertyInspector.CheckDocumentTypeExist
        Try
            ' The existence check covers the document type, the year and the current Id, so the
            ' business layer can exclude the record being edited.
            Return New BLDocNoManager().CheckDocumentTypeExist(DocumentType, year, Id)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckDocumentTypeExist")
        End Try
    End Function

    Public Function GetDocumentTypeProducts(DocumentType As String, year As Integer, Id As Long) As List(Of TELTATRA.Business.BLPIServiceTypes) Implements IPropertyInspector.GetDocumentTypeProducts
        Try
            ' Uses the same three keys as CheckDocumentTypeExist but returns the matching product
            ' service types instead of a flag.
            Return New BLDocNoManager().GetDocumentTypeProducts(DocumentType, year, Id)
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetDocumentTypeProducts")
        End Try
    End Function
#End Region

#Region "Company Address Regions"

    Public Function GetAllCompanyAddressRegionsByClientAddressId(clientAddressId As Long) As List(Of BLCompanyAddressRegions) Implements IPropertyInspector.GetAllCompanyAddressRegionsByClientAddressId
        Try
            Return New BLCompanyAddressRegions().GetAllCompanyAddressRegionsByClientAddressId(clientAddressId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' The company-address-region methods keep existing service faults intact and wrap only
            ' other exceptions, in the same way as SendNotificationToPendingInspection.
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCompanyAddressRegionsByClientAddressId")
        End Try
    End Function

    Public Function GetAllCompanyRegionsByClientID(ClientID As Integer, clientAddressId As Long) As List(Of Integer) Implements IPropertyInspector.GetAllCompanyRegionsByClientID
        Try
            ' Returns plain Integer region ids for a client, scoped by clientAddressId, rather
            ' than full region objects.
            Return New BLCompanyAddressRegions().GetAllCompanyRegionsByClientID(ClientID, clientAddressId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCompanyRegionsByClientID")
        End Try
    End Function

    Public Function InsertCompanyAddressRegionsByclientAddressId(clientAddressId As Long, lstCompanyAddress As List(Of BLCompanyAddressRegions)) As Boolean Implements IPropertyInspector.InsertCompanyAddressRegionsByclientAddressId
        Try
            ' Passes the address id and its region list together in one call and returns the
            ' Boolean from the business layer.
            Return New BLCompanyAddressRegions().InsertCompanyAddressRegionsByclientAddressId(clientAddressId, lstCompanyAddress)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertCompanyAddressRegionsByclientAddressId")
        End Try
    End Function

    Public Function DeleteCompanyAddressRegionsByclientAddressId(clientAddressId As Long) As Boolean Implements IPropertyInspector.DeleteCompanyAddressRegionsByclientAddressId
        Try
            ' Removes every region link for the given client address and returns the business
            ' layer's Boolean.
            Return New BLCompanyAddressRegions().DeleteCompanyAddressRegionsByclientAddressId(clientAddressId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCompanyAddressRegionsByclientAddressId")
        End Try
    End Function

#End Region

    'Company Branch Users

#Region "Company Branch Users"
    Public Function InsertCompanyBranchUsers(EmployeeId As Integer, ClientAddressId As Integer, CreatedUserId As Integer) As Boolean Implements IPropertyInspector.InsertCompanyBranchUsers
        Try
            ' The result of SaveOrUpdateCompanyBranchUsers is converted with CType; for a numeric
            ' result, 0 becomes False and any other value True. One business call covers both
            ' insert and update.
            Return CType(New BLCompanyBranchUsers().SaveOrUpdateCompanyBranchUsers(EmployeeId, ClientAddressId, CreatedUserId), Boolean)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertCompanyBranchUsers")
        End Try
    End Function
    Public Function getCompanyBranchUsersId(EmployeeId As Integer, ClientAddressId As Integer) As Integer Implements IPropertyInspector.getCompanyBranchUsersId
        Try
            ' Looks up the branch-user link id for an employee and client address pair and returns
            ' the Integer unchanged.
            Return New BLCompanyBranchUsers().GetCompanyBranchId(EmployeeId, ClientAddressId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "getCompanyBranchUsersId")
        End Try
    End Function
    Public Function DeleteCompanyBranchUsers(CompanyBranchUsersId As Long) As Boolean Implements IPropertyInspector.DeleteCompanyBranchUsers
        Try
            ' Deletes the branch-user link by its id through BLCompanyBranchUsers.DeleteCompany
            ' and returns that Boolean.
            Return New BLCompanyBranchUsers().DeleteCompany(CompanyBranchUsersId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCompanyBranchUsers")
        End Try
    End Function
#End Region

End Class
