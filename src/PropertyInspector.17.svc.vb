Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports PI.Logging

Imports System.IO
Imports CH.ServiceContract
Imports CH.Business
Imports System.Data
Imports System.Web.Script.Serialization
Imports System.Xml.XPath

Imports PI.Feedback.Business
Imports System.Collections
Imports System.Security.Cryptography


Imports System.Xml.XPath.XPathNavigator
Imports System.Data.SqlClient
Imports PI.Business
Imports PI.Data
Imports PI.Entity
Imports PI.Entity.DashBoard
Imports PI.TranslationLayer
Imports PI.TranslationLayer.Business
Imports PI.Utilities


Partial Public Class PropertyInspector
    Implements IPropertyInspector

#Region "DynamicList"
    ''' <summary>
    ''' Returns one page of a dynamic list's archived rows as a DataSet by delegating to
    ''' BLDynamicList, then writes a log entry. recordCount is ByRef, and the value the business
    ''' call leaves in it is also written into the log message, so the log must come after that
    ''' call. isExternalUser is False when the caller leaves it out.
    ''' </summary>
    Public Function GetDynamicListPagingArchiveData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, Optional isExternalUser As Boolean = False) As DataSet Implements IPropertyInspector.GetDynamicListPagingArchiveData
        Try
            Dim dynamicListBusiness As BLDynamicList = New BLDynamicList()
            Dim dsDynamicList As DataSet = New DataSet()

            ' Filtering, sorting, grouping and paging all happen inside BLDynamicList, and this
            ' layer passes every argument through unchanged. After this line recordCount holds
            ' whatever total the business layer set. For example, with pageSize 50 the DataSet
            ' might carry 50 rows while recordCount reads 250.
            dsDynamicList = dynamicListBusiness.GetDynamicListPagingArchiveData(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, pageIndex, pageSize, recordCount, isExternalUser)

            ' Method to insert logs for the dynamic listing module
            BLLogging.InsertLogging(userId, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.WEB, listCode, "Record Count : " + recordCount.ToString())


            ' This return is reached only when both the business call and the log insert succeed.
            ' An exception from InsertLogging is caught below like any other, so a logging failure
            ' also fails the request and no DataSet reaches the caller.
            Return dsDynamicList
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault that is already a WebFaultException(Of ExceptionContainer) is rethrown as it
            ' is, so the general handler below does not wrap it a second time. VB runs the first
            ' Catch whose type matches, so this clause must stay above the Exception clause. The
            ' same two-clause pattern recurs through most of the class.
            Throw ex
        Catch pe As Exception
            ' Any other exception is converted into a service fault by
            ' ExceptionContainer.PIException, tagged with the operation name
            ' "GetDynamicListPagingArchiveData". That tag lets the fault name the operation that
            ' raised it.
            Throw ExceptionContainer.PIException(pe, "GetDynamicListPagingArchiveData")
        End Try

    End Function
    ''' <summary>
    ''' Forwards one list code and its filters to BLDynamicList.GetDynamicListAsync and returns the
    ''' DataSet directly from that call. Unlike the paging method, it takes no language, vertical,
    ''' sort, group or paging arguments, reports no record count and writes no log entry.
    ''' </summary>
    Public Function GetDynamicListAsync(clientId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns)) As DataSet Implements IPropertyInspector.GetDynamicListAsync
        Try
            Dim dynamicListBusiness As BLDynamicList = New BLDynamicList()
            Dim dsDynamicList As DataSet = New DataSet()

            ' Only clientId, userId, listCode, strCommonFilter and lstFilter reach the business
            ' layer; the DataSet created on the line above is replaced by this result.
            dsDynamicList = dynamicListBusiness.GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter)

            Return dsDynamicList
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch pe As Exception
            ' The fault tag here is "GetDynamicListAsync", which keeps each operation's faults
            ' distinguishable even though the wrapping code is the same.
            Throw ExceptionContainer.PIException(pe, "GetDynamicListAsync")
        End Try

    End Function

    ''' <summary>
    ''' Asks BLDynamicList to build an Excel export using the same filter, sort and group arguments
    ''' as the paging call, minus the page index, page size and record count. It returns the string
    ''' the business layer produces and logs it against the list code.
    ''' </summary>
    Public Function GetDynamicListExportToExcel(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String Implements IPropertyInspector.GetDynamicListExportToExcel
        Try
            Dim dynamicListBusiness As BLDynamicList = New BLDynamicList()
            Dim exportPath As String = String.Empty

            ' exportPath starts as String.Empty and is replaced by this result. The log line after
            ' it depends on this value, so the two statements must stay in this order.
            exportPath = dynamicListBusiness.GetDynamicListExportToExcel(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy)

            ' Method to insert logs for the dynamic listing module
            BLLogging.InsertLogging(userId, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.WEB, listCode, "Export to Excel File Path : " + exportPath)

            ' The log message is built by string concatenation, and VB treats a Nothing string as
            ' empty there. So a Nothing result still logs "Export to Excel File Path : " and is
            ' returned as Nothing.
            Return exportPath
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetDynamicListExportToExcel")
        End Try

    End Function

    ''' <summary>
    ''' Takes the same arguments as the Excel export but routes them to BLADOConnection instead of
    ''' BLDynamicList, and writes no log entry. The returned string is whatever that class produces.
    ''' </summary>
    Public Function GetGenericReportExportToPDF(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String Implements IPropertyInspector.GetGenericReportExportToPDF
        Try
            Dim adoFunction As BLADOConnection = New BLADOConnection()
            Dim exportPath As String = String.Empty

            ' A new BLADOConnection is created for each request, and only its returned path leaves
            ' this method.
            exportPath = adoFunction.GetGenericReportExportToPDF(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy)
            Return exportPath
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetGenericReportExportToPDF")
        End Try
    End Function

#End Region

    ' Methods for the document module
#Region "Document"

    ''' <summary>
    ''' Forwards the jt-paged document query to BLProjectDocuments. RecordCount is ByRef Long, so
    ''' the business layer can report the total number of matches next to the returned slice. There
    ''' is no Try/Catch in this region, so exceptions leave these methods without passing through
    ''' ExceptionContainer.PIException.
    ''' </summary>
    Public Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, EntityId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ProjectDocuments) Implements IPropertyInspector.GetProjectDocumentList
        Return (New BLProjectDocuments()).GetProjectDocumentList(projectId, projectObjectId, objectId, EntityId, search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    End Function
    ''' <summary>
    ''' Loads one project document by id through a fresh BLProjectDocuments instance. Nothing is
    ''' kept between calls, so each operation in this region stands alone.
    ''' </summary>
    Public Function GetProjectdocuments(id As Long) As PI.Entity.ProjectDocuments Implements IPropertyInspector.GetProjectdocuments
        Dim objbl As New BLProjectDocuments()
        Return objbl.GetProjectdocuments(id)
    End Function
    ''' <summary>
    ''' Saves the document in the context of the given client, vertical and language, and returns
    ''' the business layer's Integer result unchanged.
    ''' </summary>
    Public Function SaveProjectdocuments(clientId As Integer, verticalId As Integer, languageId As Integer, objProjectDocuments As ProjectDocuments) As Integer Implements IPropertyInspector.SaveProjectdocuments
        Dim objbl As New BLProjectDocuments()
        Return objbl.SaveProjectDocuments(clientId, verticalId, languageId, objProjectDocuments)
    End Function
    ''' <summary>
    ''' Returns the Boolean that BLProjectDocuments.DeleteProjectdocuments reports for the given id.
    ''' </summary>
    Public Function DeleteProjectdocuments(id As Long) As Boolean Implements IPropertyInspector.DeleteProjectdocuments
        Dim objbl As New BLProjectDocuments()
        Return objbl.DeleteProjectdocuments(id)
    End Function
    ''' <summary>
    ''' validatedBy and validatedOn are nullable, so a caller may pass Nothing for either one and
    ''' the business layer receives it as is. The Long result passes through unchanged.
    ''' </summary>
    Public Function UpdateDocumentValidation(id As Long, validatedBy As Integer?, validatedOn As DateTime?) As Long Implements IPropertyInspector.UpdateDocumentValidation
        Dim objbl As New BLProjectDocuments()
        Return objbl.UpdateDocumentValidation(id, validatedBy, validatedOn)
    End Function
#End Region

#Region "Enterprise"
    ''' <summary>
    ''' Reads the enterprise record for a client through BLClient.GetEnterprisebyId. The "V3" in the
    ''' operation name does not appear in the business method that is called.
    ''' </summary>
    Public Function GetV3EnterprisebyId(clientId As Integer) As PI.Entity.Enterprise Implements IPropertyInspector.GetV3EnterprisebyId
        Try
            Dim objbl As New BLClient()
            Return objbl.GetEnterprisebyId(clientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetV3EnterprisebyId")
        End Try
    End Function

    ''' <summary>
    ''' Saves the enterprise entity together with the acting userId and returns the Integer result
    ''' from BLClient.SaveEnterprise.
    ''' </summary>
    Public Function SaveV3Enterprise(objEnterprise As PI.Entity.Enterprise, userId As Integer) As Integer Implements IPropertyInspector.SaveV3Enterprise
        Try
            Dim objbl As New BLClient()
            Return objbl.SaveEnterprise(objEnterprise, userId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "SaveV3Enterprise")
        End Try
    End Function

#End Region

#Region "Enterprise Address"

    ''' <summary>
    ''' Pages through a client's addresses using searchText and the jt paging arguments. RecordCount
    ''' is filled ByRef by BLClientAddress with the total number of matches.
    ''' </summary>
    Public Function GetEnterpriseAddressList(clientId As Integer, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.EnterpriseAddress) Implements IPropertyInspector.GetEnterpriseAddressList
        Try
            Dim objb As BLClientAddress = New BLClientAddress()
            Return objb.GetEnterpriseAddressList(clientId, searchText, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetEnterpriseAddressList")
        End Try
    End Function
    ''' <summary>
    ''' Despite the operation name, the argument goes to GetEnterpriseAddressbyAddressId, so it is
    ''' an address id rather than a client id.
    ''' </summary>
    Public Function GetEnterpriseAddressbyId(clientAddressId As Integer) As PI.Entity.EnterpriseAddress Implements IPropertyInspector.GetEnterpriseAddressbyId
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetEnterpriseAddressbyAddressId(clientAddressId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetEnterpriseAddressbyId")
        End Try
    End Function

    ''' <summary>
    ''' Saves the address with the acting userId and returns BLClientAddress's Integer result.
    ''' </summary>
    Public Function SaveEnterpriseAddress(objEnterpriseAddress As PI.Entity.EnterpriseAddress, userId As Integer) As Integer Implements IPropertyInspector.SaveEnterpriseAddress
        Try
            Dim objb As New BLClientAddress()
            Return objb.SaveEnterpriseAddress(objEnterpriseAddress, userId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "SaveEnterpriseAddress")
        End Try
    End Function

    ''' <summary>
    ''' Maps to BLClientAddress.DeleteEnterpriseAddress, and the Boolean comes straight from that
    ''' call.
    ''' </summary>
    Public Function DeleteEnterpriseAddressbyId(clientAddressId As Integer) As Boolean Implements IPropertyInspector.DeleteEnterpriseAddressbyId
        Try
            Dim objb As New BLClientAddress()
            Return objb.DeleteEnterpriseAddress(clientAddressId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "DeleteEnterpriseAddressbyId")
        End Try
    End Function
    ''' <summary>
    ''' From this method on, the general Catch rethrows the caught exception with Throw pe instead
    ''' of calling ExceptionContainer.PIException. Non-fault exceptions therefore leave these
    ''' operations without an ExceptionContainer fault wrapped around them by this layer.
    ''' </summary>
    Public Function GetEnterpriseVertical(clientId As Integer) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetEnterpriseVertical
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetEnterpriseVertical(clientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
    ''' <summary>
    ''' verticalId is an Integer array, so a single call passes a whole set of verticals together
    ''' with the database name, client, language and user. The Boolean result comes from
    ''' BLClientAddress.ActivateVerticals.
    ''' </summary>
    Public Function ActivateVerticals(databaseName As String, clientId As Integer, verticalId As Integer(), languageId As Integer, userId As Integer) As Boolean Implements IPropertyInspector.ActivateVerticals
        Try
            Dim objb As New BLClientAddress()
            Return objb.ActivateVerticals(databaseName, clientId, verticalId, languageId, userId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function


    ''' <summary>
    ''' Takes no arguments; the language lookup list comes from BLClientAddress, not from the
    ''' translation layer.
    ''' </summary>
    Public Function GetLanguages() As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetLanguages
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetLanguages()
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
    ''' <summary>
    ''' ui_Type is a Long while the ids beside it are Integers. All three values are forwarded
    ''' unchanged to GetEnterpriseHomeScreens.
    ''' </summary>
    Public Function GetEnterpriseHomeScreens(clientId As Integer, ui_Type As Long, UserId As Integer) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetEnterpriseHomeScreens
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetEnterpriseHomeScreens(clientId, ui_Type, UserId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
    ''' <summary>
    ''' Takes an array of language ids along with the EnterpriseSetting payload. The V2 operation
    ''' below takes only the settings object, so callers choose the variant by whether they supply
    ''' languages separately.
    ''' </summary>
    Public Function SaveSettings(languageId As Integer(), data As EnterpriseSetting) As Long Implements IPropertyInspector.SaveSettings
        Try
            Dim objb As New BLClientAddress()
            Return objb.SaveSettings(languageId, data)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
    ''' <summary>
    ''' Passes only the EnterpriseSetting to BLClientAddress.SaveSettingsV2 and returns its Long
    ''' result.
    ''' </summary>
    Public Function SaveSettingsV2(data As EnterpriseSetting) As Long Implements IPropertyInspector.SaveSettingsV2
        Try
            Dim objb As New BLClientAddress()
            Return objb.SaveSettingsV2(data)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' Returns the client's languages as Lookup items. The client-independent list comes from
    ''' GetLanguages above.
    ''' </summary>
    Public Function GetCustomerLanguages(ClientId As Integer) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetCustomerLanguages
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetCustomerLanguages(ClientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
    ''' <summary>
    ''' Scanner types come back as a list of BusinessVerticals entities rather than Lookup items.
    ''' </summary>
    Public Function GetScannerTypes(ClientId As Integer) As System.Collections.Generic.List(Of PI.Entity.BusinessVerticals) Implements IPropertyInspector.GetScannerTypes
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetScannerTypes(ClientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' Returns an EnterpriseSetting, the same type that SaveSettings and SaveSettingsV2 accept.
    ''' </summary>
    Public Function GetClientDetails(ClientId As Integer) As PI.Entity.EnterpriseSetting Implements IPropertyInspector.GetClientDetails
        Try
            Dim objb As New BLClientAddress()
            Return objb.GetClientDetails(ClientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

#End Region

#Region "Translation"
    ''' <summary>
    ''' Get Replace Translations
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="IsMobile"></param>
    ''' <param name="searchText"></param>
    ''' <param name="jtStartIndex"></param>
    ''' <param name="jtPageSize"></param>
    ''' <param name="jtSorting"></param>
    ''' <param name="RecordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean,
                                           searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String,
                                           ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.TranslationLayer.Business.Translation) Implements IPropertyInspector.GetReplaceTranslations
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            ' clientId, verticalId and languageId are widened from Integer to Long with CType,
            ' which cannot overflow because every Integer fits in a Long. The remaining arguments,
            ' including the ByRef RecordCount, pass straight through.
            Return objTranslations.GetReplaceTranslations(CType(clientId, Long), CType(verticalId, Long), CType(languageId, Long),
                                                    IsMobile, searchText, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch ex As Exception
            ' Translation lookups rethrow non-fault exceptions as they are, without a PIException
            ' wrapper.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Replace translations.
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="IsMobile"></param>
    ''' <param name="searchText"></param>
    ''' <param name="replaceText"></param>
    ''' <param name="jtStartIndex"></param>
    ''' <param name="jtPageSize"></param>
    ''' <param name="jtSorting"></param>
    ''' <param name="RecordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean,
                                        searchText As String, replaceText As String, jtStartIndex As Integer, jtPageSize As Integer,
                                        jtSorting As String, ByRef RecordCount As Long) As Boolean Implements IPropertyInspector.ReplaceTranslations
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            ' Receives both searchText and replaceText along with the paging arguments, using the
            ' same Integer-to-Long widening of the three ids. The Boolean comes from the
            ' translation layer, and RecordCount is set ByRef there.
            Return objTranslations.ReplaceTranslations(CType(clientId, Long), CType(verticalId, Long), CType(languageId, Long),
                                                    IsMobile, searchText, replaceText, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Besides its Boolean result, this method returns two values ByRef, messageKeyCode and
    ''' importTranslationId, both set by the translation layer. Callers should read them after the
    ''' call. Unlike its neighbours in this region, it wraps unexpected exceptions with
    ''' ExceptionContainer.PIException.
    ''' </summary>
    Public Function SaveImportTranslation(clientId As Integer, verticalID As Integer, description As String, languageID As Integer, uploadType As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String, ByRef importTranslationId As Long) As Boolean Implements IPropertyInspector.SaveImportTranslation
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            ' The Integer ids are passed without CType, and the file path, base name, extension
            ' and saved file name all go to the translation layer as given.
            Return objTranslations.SaveImportTranslation(clientId, verticalID, description, languageID, uploadType, strFilePath, filenamewithoutExtension, fileExtension, savedFilename, loginUserId, messageKeyCode, importTranslationId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "SaveImportTranslation")
        End Try
    End Function


    ''' <summary>
    ''' Works like GetReplaceTranslations but adds a DeviceType string and calls GetAllTranslations.
    ''' Here the ids are passed as Integers without explicit CType.
    ''' </summary>
    Public Function GetAllTranslation(clientId As Integer, verticalId As Integer, languageId As Integer, IsMobile As Boolean, DeviceType As String, searchText As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.TranslationLayer.Business.Translation) Implements IPropertyInspector.GetAllTranslation
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            Return objTranslations.GetAllTranslations(clientId, verticalId, languageId, IsMobile, DeviceType, searchText, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' A Sub with no result: BLClient.SaveEnterprisefromAdminPortal receives the Customers model
    ''' and the license key. It sits in the Translation region but works only with the client
    ''' business class.
    ''' </summary>
    Public Sub SaveEnterprisefromAdminPortal(objModel As Customers, LicenseKey As String) Implements IPropertyInspector.SaveEnterprisefromAdminPortal
        Try
            Dim objbl As New BLClient()
            objbl.SaveEnterprisefromAdminPortal(objModel, LicenseKey)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Sub

    ''' <summary>
    ''' Save translation on the basis of client
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Function SaveClientTranslations(Id As Long, clientId As Integer, value As String, IsIpad As Boolean) As Long Implements IPropertyInspector.SaveClientTranslations
        ' Passes the record Id, client, value and IsIpad flag to SaveClientTranslations and
        ' returns its Long result.
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            Return objTranslations.SaveClientTranslations(Id, clientId, value, IsIpad)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' Saves a key/value translation scoped to a client, vertical, language and device type string.
    ''' It calls SaveClientTranslationsForDeviceType and returns the Long it reports.
    ''' </summary>
    Public Function SaveTranslationsForDeviceTypes(Id As Long, clientId As Integer, verticalId As Integer, languageId As Integer,
                                                   deviceType As String, key As String, value As String) As Long Implements IPropertyInspector.SaveTranslationsForDeviceTypes
        Try
            Dim objTranslations As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            Return objTranslations.SaveClientTranslationsForDeviceType(Id, clientId, verticalId, languageId, deviceType, key, value)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' The operation name GetTranslation maps to GetTranslationById on the translation layer.
    ''' </summary>
    Public Function GetTranslation(id As Long) As PI.TranslationLayer.Business.Translation Implements IPropertyInspector.GetTranslation
        Try
            Dim objtrans As PI.TranslationLayer.Translation = New PI.TranslationLayer.Translation()
            Return objtrans.GetTranslationById(id)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
#End Region

#Region "Client Master"
    ''' <summary>
    ''' Resolves a client code string to the Integer id, which is the clientId that the other
    ''' operations in this class take.
    ''' </summary>
    Public Function GetClientId(clientCode As String) As Integer Implements IPropertyInspector.GetClientId
        Try
            Dim objBl As New BLClient
            Return objBl.GetClientId(clientCode)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' BLBusinessVerticals returns the vertical id as a Long, while most operations here accept
    ''' verticalId as an Integer.
    ''' </summary>
    Public Function GetVerticalId(clientId As Integer) As Long Implements IPropertyInspector.GetVerticalId
        Try
            Dim objSetting As New BLBusinessVerticals
            Return objSetting.GetVerticalId(clientId)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function

    ''' <summary>
    ''' Updates the QR and LPR scanner flags, the scanner switch, the feedback module switch, the
    ''' feedback key and the portal link for one client and vertical in a single call. All eight
    ''' arguments go to BLBusinessVerticals.UpdateScannerDetails.
    ''' </summary>
    Public Function UpdateScannerDetails(clientId As Integer, verticalId As Integer, QRScanner As Boolean, LPRScanner As Boolean, IsScannerEnable As Boolean, EnableFeedbackModule As Boolean, FeedbackGUIDKey As String, PortalLoginLink As String) As Long Implements IPropertyInspector.UpdateScannerDetails
        Try
            Dim objSetting As New BLBusinessVerticals
            Return objSetting.UpdateScannerDetails(clientId, verticalId, QRScanner, LPRScanner, IsScannerEnable, EnableFeedbackModule, FeedbackGUIDKey, PortalLoginLink)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw pe
        End Try
    End Function
#End Region

#Region "Inspection Email"

    ''' <summary>
    ''' fromDate and toDate are nullable, so either end of the date range can be left open by
    ''' passing Nothing. There is no Try/Catch, and RecordCount comes back ByRef from
    ''' BLInspectionMails.
    ''' </summary>
    Public Function GetInspectionMailList(clientId As Integer, projectId As Integer, productId As Integer, agendamentorId As Integer, ByVal fromDate As DateTime?, toDate As DateTime?, objectId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.InspectionMail) Implements IPropertyInspector.GetInspectionMailList
        Dim objbl As New BLInspectionMails()

        Return objbl.GetInspectionMailList(clientId, projectId, productId, agendamentorId, fromDate, toDate, objectId, search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    End Function

    ''' <summary>
    ''' Loads a single inspection mail by its Integer id, again without exception wrapping.
    ''' </summary>
    Public Function GetMailDetailbyID(MailId As Integer) As PI.Entity.InspectionMail Implements IPropertyInspector.GetMailDetailbyID
        Dim objbl As New BLInspectionMails()

        Return objbl.GetMailDetailbyID(MailId)
    End Function

#End Region

#Region "Operational Dashboard"

    ''' <summary>
    ''' Mirrors the dynamic list paging call, with loChartShowBy in place of groupBy. recCount is a
    ''' ByRef Integer filled by BLOperationalDashboard, and unexpected errors are wrapped with
    ''' PIException.
    ''' </summary>
    Public Function GetOperationalChartData(clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, listCode As String, strCommonFilter As String, lstFilter As System.Collections.Generic.List(Of CH.Business.BLListFilterColumns), sorting As String, loChartShowBy As String, pageIndex As Integer, pageSize As Integer, ByRef recCount As Integer) As System.Data.DataSet Implements IPropertyInspector.GetOperationalChartData
        Try
            Dim OperationalBusiness As BLOperationalDashboard = New BLOperationalDashboard()
            Dim dsOperationalChart As DataSet = New DataSet()
            dsOperationalChart = OperationalBusiness.GetOperationalChartData(clientId, languageId, verticalId, UserID, listCode, strCommonFilter, lstFilter, sorting, loChartShowBy, pageIndex, pageSize, recCount)
            Return dsOperationalChart
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetOperationalChartData")
        End Try
    End Function
    ''' <summary>
    ''' The show-by options are the group-by columns that BLLookup.GetLookUpGroupByColumns returns
    ''' for the given list code, client, language, vertical and user.
    ''' </summary>
    Public Function GetShowbyData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String) As System.Collections.Generic.List(Of PI.Entity.Lookup) Implements IPropertyInspector.GetShowbyData
        Try
            Dim objBusiness As BLLookup = New BLLookup
            Return objBusiness.GetLookUpGroupByColumns(clientId, languageId, verticalId, userId, listCode)
        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetShowbyData")
        End Try
    End Function

    ''' <summary>
    ''' Creates a BLListFilterColumns instance, the same type callers pass as lstFilter items, and
    ''' asks it for the filter columns of the list code.
    ''' </summary>
    Public Function GetFilterList(clientId As Integer, verticalId As Integer, userId As Integer, listCode As String) As System.Collections.Generic.List(Of CH.Business.BLListFilterColumns) Implements IPropertyInspector.GetFilterList
        Try
            Dim ObjList As BLListFilterColumns = New BLListFilterColumns()
            Return ObjList.GetFilterColumns(clientId, verticalId, userId, listCode)

        Catch wf As WebFaultException(Of ExceptionContainer)
            Throw wf
        Catch pe As Exception
            Throw ExceptionContainer.PIException(pe, "GetFilterList")
        End Try
    End Function

    ''' <summary>
    ''' Saves a ListsFilter header together with its list of ListsFilterDetails for one list code
    ''' through BLOperationalDashboard.SaveFilter. It has no Try/Catch, so exceptions leave without
    ''' PIException wrapping.
    ''' </summary>
    Public Function SaveFilters(clientId As Integer, verticalId As Integer, listcode As String, filter As ListsFilter, filterdetails As List(Of ListsFilterDetails)) As Boolean Implements IPropertyInspector.SaveFilters
        Dim ObjFilter As BLOperationalDashboard = New BLOperationalDashboard()
        Return ObjFilter.SaveFilter(clientId, verticalId, listcode, filter, filterdetails)
    End Function

#End Region

End Class
