' Exposes report template, report mapping, observation, brand, asset import, certification level,
' entity registration, NIF lookup, notification and service communication operations by forwarding
' each call to a business object from PI.Business. Every method builds a fresh business object for
' that call, so no state is shared between calls or between methods of this class. Parameters pass
' straight through, including ByRef counters and output identifiers. Whatever the business object
' returns goes back to the caller unchanged. Errors follow one pattern: a WebFaultException(Of
' ExceptionContainer) is rethrown as it is, and any other exception is wrapped by
' ExceptionContainer.PIException together with the operation's name. The import assets paging
' operation is the only one with no Try block, so its exceptions leave unwrapped.
Imports CH.ServiceContract
Imports CH.Business
Imports System.ServiceModel.Activation
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports FabricCH
Imports PI.Entity
Imports System.Web

Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "Report Template"

    ''' <summary>
    ''' Returns one page of a client's report templates, filtered by report type and search text.
    ''' RecordCount is ByRef, so whatever count BLReportTemplate writes into it is visible to the
    ''' caller after the call returns. Start index, page size and sort string get no checks here;
    ''' zero or negative values reach the business layer as given.
    ''' </summary>
    Public Function GetAllClientReportTemplate(ByVal clientId As Integer, ByVal searchReportType As String,
                                            ByVal Search As String,
                                            ByVal jtStartIndex As Integer,
                                            ByVal jtPageSize As Integer,
                                            ByVal jtSorting As String,
                                            ByRef RecordCount As Long) As List(Of ReportTemplate) Implements IPropertyInspector.GetAllClientReportTemplate
        ' A new business object is made for each call, so nothing is cached or shared on this
        ' class between requests.
        Dim BL As New PI.Business.BLReportTemplate
        Try
            Return BL.GetAllClientReportTemplate(clientId, searchReportType, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' Any other failure becomes a fault through ExceptionContainer.PIException. The string
            ' passed is the operation's name, so keep it in step if the method is renamed.
            Throw ExceptionContainer.PIException(ex, "GetAllClientReportTemplate")
        End Try
    End Function
    ''' <summary>
    ''' Looks up a single template by ID. What comes back for an unknown ID is decided by
    ''' BLReportTemplate; this wrapper adds no Nothing check of its own.
    ''' </summary>
    Public Function GetClientReportTemplateByID(ByVal ID As Integer) As ReportTemplate Implements IPropertyInspector.GetClientReportTemplateByID
        Dim BL As New PI.Business.BLReportTemplate
        Try
            Return BL.GetClientReportTemplateByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetClientReportTemplateByID")
        End Try
    End Function
    ''' <summary>
    ''' Saves a template and returns the business layer's Integer result. Because reportVersionId is
    ''' ByRef, the business layer can hand a version identifier back to the caller alongside that
    ''' result.
    ''' </summary>
    Public Function SaveReportTemplate(ByVal objData As ReportTemplate, ByRef reportVersionId As Long) As Integer Implements IPropertyInspector.SaveReportTemplate
        Dim BL As New PI.Business.BLReportTemplate
        Try
            Return BL.SaveReportTemplate(objData, reportVersionId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveReportTemplate")
        End Try
    End Function
    ''' <summary>
    ''' Deletes a template by ID and returns BLReportTemplate's Boolean unchanged. No existence
    ''' check is made before the call.
    ''' </summary>
    Public Function DeleteReportTemplate(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteReportTemplate
        Dim BL As New PI.Business.BLReportTemplate
        Try
            Return BL.DeleteReportTemplate(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteReportTemplate")
        End Try
    End Function
#End Region

#Region "report mapping"

    ''' <summary>
    ''' Returns the mapping rows that BLReportMapping holds for one report template ID.
    ''' </summary>
    Public Function GetReportMappingBasedOnReportTemplateID(ByVal reportTemplateId As Integer) As List(Of ReportMapping) Implements IPropertyInspector.GetReportMappingBasedOnReportTemplateID
        Dim BL As New PI.Business.BLReportMapping
        Try
            Return BL.GetReportMappingBasedOnReportTemplateID(reportTemplateId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetReportMappingBasedOnReportTemplateID")
        End Try
    End Function

    ''' <summary>
    ''' Exposed under a V3 name but forwards to BLReportMapping.GetMainTemplateVersionId. On
    ''' failure, the tag given to PIException is the V3 service name, not the business method's
    ''' name.
    ''' </summary>
    Public Function GetMainTemplateVersionIdV3(ByVal reportTemplateId As Integer) As Integer Implements IPropertyInspector.GetMainTemplateVersionIdV3
        Dim BL As New PI.Business.BLReportMapping
        Try
            Return BL.GetMainTemplateVersionId(reportTemplateId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetMainTemplateVersionIdV3")
        End Try
    End Function

    ''' <summary>
    ''' Takes no parameters, so at this layer its result cannot vary by client, language or
    ''' vertical.
    ''' </summary>
    Public Function GetStaticControlsOfReportMapping() As List(Of TemplateMappingGrids) Implements IPropertyInspector.GetStaticControlsOfReportMapping
        Dim BL As New PI.Business.BLReportMapping
        Try
            Return BL.GetStaticControlsOfReportMapping()
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetStaticControlsOfReportMapping")
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other mapping operations, this one uses BLADOConnection rather than
    ''' BLReportMapping. The client, language, vertical, user and product IDs are passed through in
    ''' the same order they are declared.
    ''' </summary>
    Public Function GetReportMappingFields(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal productId As Integer) As List(Of TemplateMappingGrids) Implements IPropertyInspector.GetReportMappingFields
        Dim BL As New PI.Business.BLADOConnection
        Try
            Return BL.GetReportMappingFields(clientId, languageId, verticalId, userId, productId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' The fault tag still reads GetReportMappingFields, even though BLADOConnection did
            ' the work.
            Throw ExceptionContainer.PIException(ex, "GetReportMappingFields")
        End Try
    End Function
    ''' <summary>
    ''' Saves a whole list of mappings in one call and returns the Boolean from BLReportMapping. Any
    ''' per-item handling or grouping of the writes belongs to that class.
    ''' </summary>
    Public Function SaveReportMapping(ByVal objData As List(Of ReportMapping)) As Boolean Implements IPropertyInspector.SaveReportMapping
        Dim BL As New PI.Business.BLReportMapping
        Try
            Return BL.SaveReportMapping(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveReportMapping")
        End Try
    End Function

    ''' <summary>
    ''' Saves mappings read from an imported file, given as a list of strings plus the template they
    ''' belong to. The expected string layout is whatever
    ''' BLReportMapping.SaveReportMappingWhenImportFile parses.
    ''' </summary>
    Public Function SaveReportMappingWhenImportFile(objData As List(Of String), reportTemplatId As Integer) As Boolean Implements IPropertyInspector.SaveReportMappingWhenImportFile
        Dim BL As New PI.Business.BLReportMapping
        Try
            Return BL.SaveReportMappingWhenImportFile(objData, reportTemplatId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveReportMappingWhenImportFile")
        End Try
    End Function
#End Region

#Region "Observation"
    ''' <summary>
    ''' Pages observations for a client, narrowed by a Long serviceConfigId and search text.
    ''' RecordCount comes back ByRef, in the same way as in the report template listing.
    ''' </summary>
    Public Function GetAllObservationPaging(ByVal clientId As Integer, serviceConfigId As Long,
                                            ByVal Search As String,
                                            ByVal jtStartIndex As Integer,
                                            ByVal jtPageSize As Integer,
                                            ByVal jtSorting As String,
                                            ByRef RecordCount As Long) As List(Of MultiLineObservation) Implements IPropertyInspector.GetAllObservationPaging
        Dim BL As New PI.Business.BLObservation
        Try
            Return BL.GetAllObservationPaging(clientId, serviceConfigId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObservationPaging")
        End Try


    End Function
    ''' <summary>
    ''' Fetches one MultiLineObservation by its Integer ID through BLObservation.
    ''' </summary>
    Public Function GetObservationByID(ByVal ID As Integer) As MultiLineObservation Implements IPropertyInspector.GetObservationByID
        Dim BL As New PI.Business.BLObservation
        Try
            Return BL.GetObservationByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObservationByID")
        End Try
    End Function
    ''' <summary>
    ''' Saves an observation and returns BLObservation's Integer result directly.
    ''' </summary>
    Public Function SaveObservation(ByVal objData As MultiLineObservation) As Integer Implements IPropertyInspector.SaveObservation
        Dim BL As New PI.Business.BLObservation
        Try
            Return BL.SaveObservation(objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveObservation")
        End Try
    End Function


    ''' <summary>
    ''' Deletes an observation by ID and returns the Boolean that BLObservation reports.
    ''' </summary>
    Public Function DeleteObservation(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteObservation
        Dim BL As New PI.Business.BLObservation
        Try
            Return BL.DeleteObservation(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteObservation")
        End Try
    End Function
#End Region

#Region "Brand"

    ''' <summary>
    ''' Search precedes entityId both in this signature and in the call to BLBrand. Keep the two
    ''' aligned if either one changes.
    ''' </summary>
    Public Function GetAllBrandPaging(ByVal clientId As Integer, ByVal Search As String,
                                       ByVal entityId As Integer,
                                       ByVal jtStartIndex As Integer,
                                       ByVal jtPageSize As Integer,
                                       ByVal jtSorting As String,
                                       ByRef RecordCount As Long) As List(Of Brand) Implements IPropertyInspector.GetAllBrandPaging
        Dim BL As New PI.Business.BLBrand
        Try
            Return BL.GetAllBrandPaging(clientId, Search, entityId, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllBrandPaging")
        End Try


    End Function
    ''' <summary>
    ''' Fetches one Brand by ID through BLBrand.
    ''' </summary>
    Public Function GetBrandByID(ByVal ID As Integer) As Brand Implements IPropertyInspector.GetBrandByID
        Dim BL As New PI.Business.BLBrand
        Try
            Return BL.GetBrandByID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetBrandByID")
        End Try
    End Function
    ''' <summary>
    ''' Unlike the observation and report template saves, this one takes client, language, vertical
    ''' and user IDs as separate parameters ahead of the Brand object. It returns BLBrand's Integer
    ''' result.
    ''' </summary>
    Public Function SaveBrand(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal objData As Brand) As Integer Implements IPropertyInspector.SaveBrand
        Dim BL As New PI.Business.BLBrand
        Try
            Return BL.SaveBrand(clientId, languageId, verticalId, userId, objData)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveBrand")
        End Try

    End Function


    ''' <summary>
    ''' Deletes a brand by ID and returns BLBrand's Boolean.
    ''' </summary>
    Public Function DeleteBrand(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteBrand
        Dim BL As New PI.Business.BLBrand
        Try
            Return BL.DeleteBrand(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteBrand")
        End Try
    End Function
#End Region

#Region "IMPORT ASSETS"

    ''' <summary>
    ''' There is no Try block here, so any exception reaches the service layer without passing
    ''' through ExceptionContainer.PIException. recordCount is an Integer here rather than a Long,
    ''' and the import date range arrives as two DateTime values.
    ''' </summary>
    Public Function GetAllImportAssetsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ImportAssets) Implements IPropertyInspector.GetAllImportAssetsPaging
        ' The business object is created inline and lives only for this call.
        Return New PI.Business.BLImportAssets().GetAllImportAssetsPaging(ClientID, LanguageID, VerticalID, pageIndex, pageSize, recordCount, filterContition, ImportFromDate, ImportToDate)
    End Function

    ''' <summary>
    ''' Passes the stored file's path, base name, extension and saved file name to BLImportAssets,
    ''' along with the user ID. messageKeyCode is ByRef, so the business layer can send a message
    ''' key back together with the Boolean result.
    ''' </summary>
    Public Function SaveAssetsImport(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean Implements IPropertyInspector.SaveAssetsImport
        Try
            Return New PI.Business.BLImportAssets().SaveAssetsImport(ClientID, VerticalID, LanguageID, strFilePath, FilenamewithoutExtension, FileExtension, savedFilename, LoginUserId, messageKeyCode)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveAssetsImport")
        End Try
    End Function

    ''' <summary>
    ''' Deletes an import record by ID through BLImportAssets.
    ''' </summary>
    Public Function DeleteImportAssets(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteImportAssets
        Dim BL As New PI.Business.BLImportAssets
        Try
            Return BL.DeleteImportAssets(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteImportAssets")
        End Try
    End Function
#End Region

#Region "Certification Level"

    ''' <summary>
    ''' Same paging pattern as the report template listing, with no filter beyond the client and the
    ''' search text.
    ''' </summary>
    Public Function GetAllCertificationLevelPaging(ByVal clientId As Integer, ByVal Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of CertificationLevel) Implements IPropertyInspector.GetAllCertificationLevelPaging
        Dim BL As New PI.Business.BLCertificationLevel
        Try
            Return BL.GetAllCertificationLevelPaging(clientId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCertificationLevelPaging")
        End Try
    End Function

    ''' <summary>
    ''' Fetches one certification level by Integer ID.
    ''' </summary>
    Public Function GetCertificationLevelbyID(ByVal ID As Integer) As CertificationLevel Implements IPropertyInspector.GetCertificationLevelbyID
        Dim BL As New PI.Business.BLCertificationLevel
        Try
            Return BL.GetCertificationLevelbyID(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCertificationLevelbyID")
        End Try
    End Function

    ''' <summary>
    ''' The entity comes first and the client and vertical IDs follow, which is the reverse of
    ''' SaveBrand's parameter order.
    ''' </summary>
    Public Function SaveCertificationLevel(ByVal objData As CertificationLevel, ByVal clientId As Integer, ByVal verticalId As Integer) As Integer Implements IPropertyInspector.SaveCertificationLevel
        Dim BL As New PI.Business.BLCertificationLevel
        Try
            Return BL.SaveCertificationLevel(objData, clientId, verticalId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCertificationLevel")
        End Try
    End Function

    ''' <summary>
    ''' Deletes a certification level by ID and returns BLCertificationLevel's Boolean.
    ''' </summary>
    Public Function DeleteCertificationLevel(ByVal ID As Integer) As Boolean Implements IPropertyInspector.DeleteCertificationLevel
        Dim BL As New PI.Business.BLCertificationLevel
        Try
            Return BL.DeleteCertificationLevel(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCertificationLevel")
        End Try
    End Function

    ''' <summary>
    ''' Takes a Long ID, while the other certification level operations take an Integer. The result
    ''' is held in res and returned after the Try block.
    ''' </summary>
    Public Function CheckExtendedDescriptionMandatoryForLevel(ByVal ID As Long) As Boolean Implements IPropertyInspector.CheckExtendedDescriptionMandatoryForLevel
        Dim res As Boolean
        Try
            res = New PI.Business.BLCertificationLevel().CheckExtendedDescriptionMandatoryForLevel(ID)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckExtendedDescriptionMandatoryForLevel")
        End Try
        ' Both Catch clauses throw, so this Return is reached only when the business call
        ' succeeded. A failure therefore never hands back res's default value of False.
        Return res
    End Function
#End Region

#Region "Entity Registration"
    ''' <summary>
    ''' Saves a registration for a client and returns a Long from BLEntityRegistration.
    ''' </summary>
    Public Function SaveEntityRegistration(ByVal objData As EntityRegistration, ByVal clientId As Integer) As Long Implements IPropertyInspector.SaveEntityRegistration
        Dim BL As New PI.Business.BLEntityRegistration
        Try
            Return BL.SaveEntityRegistration(objData, clientId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveEntityRegistration")
        End Try
    End Function

    ''' <summary>
    ''' Looks up a registration by a GUID held in a String, scoped to a client. It returns a Long
    ''' and passes a contact ID back through the ByRef contactId. The string is not parsed here, so
    ''' any format check happens in BLEntityRegistration.
    ''' </summary>
    Public Function GetEntityRegistrationByGuid(ByVal guid As String, ByVal clientId As Integer, ByRef contactId As Long) As Long Implements IPropertyInspector.GetEntityRegistrationByGuid
        Dim BL As New PI.Business.BLEntityRegistration
        Try
            Return BL.GetEntityRegistrationByGuid(guid, clientId, contactId)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityRegistrationByGuid")
        End Try
    End Function

    ''' <summary>
    ''' Although grouped with registrations, this validation is done by BLEntity, with the NIF given
    ''' as a String. It returns a PI.Entity.Entity.
    ''' </summary>
    Public Function ValidateEntityRegistrationNIF(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal nif As String) As PI.Entity.Entity Implements IPropertyInspector.ValidateEntityRegistrationNIF
        Dim BL As New PI.Business.BLEntity
        Try
            Return BL.ValidateEntityRegistrationNIF(clientId, verticalId, languageId, nif)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ValidateEntityRegistrationNIF")
        End Try
    End Function

    ''' <summary>
    ''' The service name says Register while the business method says Registration, and the fault
    ''' tag follows the service name. recordCount is a ByRef Integer and the range uses Date values,
    ''' which matches the import assets listing rather than the other paged listings.
    ''' </summary>
    Public Function GetAllEntityRegisterPaging(ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal pageIndex As Integer,
                                               ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String,
                                               ByVal fromDate As Date, ByVal toDate As Date) As List(Of EntityRegistration) Implements IPropertyInspector.GetAllEntityRegisterPaging
        Try
            Return New PI.Business.BLEntityRegistration().GetAllEntityRegistrationPaging(ClientID, LanguageID, VerticalID, pageIndex, pageSize, recordCount,
                                                                                      filterContition, fromDate, toDate)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllEntityRegisterPaging")
        End Try
    End Function
#End Region

#Region "NIF SERVICE PORTAL"
    ''' <summary>
    ''' Checks a NIF number for a country code through BLNIFService and returns a list of strings.
    ''' Both values are forwarded untouched, so any trimming or case handling is left to that class.
    ''' </summary>
    Public Function CheckNifExists(countryCode As String, nifNumber As String) As List(Of String) Implements IPropertyInspector.CheckNifExists
        Try
            Return New PI.Business.BLNIFService().CheckNifExists(countryCode, nifNumber)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "CheckNifExists")
        End Try
    End Function
#End Region

#Region "Info@Renewable"
    ''' <summary>
    ''' Saves a Complaints object through BLComplaints and returns a Long. EmailTo is Optional, so
    ''' callers that leave it out send the declared default straight to
    ''' BLComplaints.SaveBMNotifications.
    ''' </summary>
    Public Function SaveBMNotifications(obj As Complaints, Optional EmailTo As String = "") As Long Implements IPropertyInspector.SaveBMNotifications

        Try
            Return New PI.Business.BLComplaints().SaveBMNotifications(obj, EmailTo)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveBMNotifications")
        End Try
    End Function

    ''' <summary>
    ''' Takes no arguments and returns the PI_Subjects list that BLComplaints provides.
    ''' </summary>
    Public Function GetSubjectType() As List(Of PI_Subjects) Implements IPropertyInspector.GetSubjectType
        Try
            Return New PI.Business.BLComplaints().GetSubjectType()
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetSubjectType")
        End Try
    End Function

    ''' <summary>
    ''' Pages Complaints records by client, language and vertical, using a filter string and a
    ''' searchShowIn string. recordCount is a ByRef Integer filled by BLComplaints.
    ''' </summary>
    Public Function GetAllBMNotifications(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, searchShowIn As String) As List(Of Complaints) Implements IPropertyInspector.GetAllBMNotifications
        Try
            Return New PI.Business.BLComplaints().GetAllBMNotifications(ClientID, LanguageID, VerticalID, pageIndex, pageSize, recordCount, filterContition, searchShowIn)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllBMNotifications")
        End Try
    End Function
#End Region

#Region "Service Communication Template"
    ''' <summary>
    ''' Reads one communication template by a Long id through BLServiceCommunicationTemplate.
    ''' </summary>
    Public Function GetServiceCommunicationTemplate(id As Long) As PI.Entity.ServiceCommunicationTemplate Implements IPropertyInspector.GetServiceCommunicationTemplate
        Try
            Return New PI.Business.BLServiceCommunicationTemplate().GetServiceCommunicationTemplate(id)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetServiceCommunicationTemplate")
        End Try
    End Function

    ''' <summary>
    ''' Saves a communication template and returns the Long from BLServiceCommunicationTemplate.
    ''' </summary>
    Public Function SaveServiceCommunicationTemplate(ServiceComm As PI.Entity.ServiceCommunicationTemplate) As Long Implements IPropertyInspector.SaveServiceCommunicationTemplate
        Try
            Return New PI.Business.BLServiceCommunicationTemplate().SaveServiceCommunicationTemplate(ServiceComm)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveServiceCommunicationTemplate")
        End Try
    End Function

    ''' <summary>
    ''' Although listed with the template operations, this list comes from BLCorrespondence. The
    ''' from and to dates arrive as Strings rather than Date values and are passed on unparsed, so
    ''' BLCorrespondence decides their format. readStatus is an Integer that is forwarded as given.
    ''' </summary>
    Public Function GetEntityEmailList(producerId As Long, search As String, fromDate As String, toDate As String, readStatus As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ServiceCommunication) Implements IPropertyInspector.GetEntityEmailList
        Try
            ' Paging values and recordCount are passed in the same order they are declared, with
            ' recordCount last so the ByRef count returns to the caller.
            Return New PI.Business.BLCorrespondence().GetEntityEmailList(producerId, search, fromDate, toDate, readStatus, jtStartIndex, jtPageSize, jtSorting, recordCount)
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetEntityEmailList")
        End Try
    End Function

#End Region

End Class
