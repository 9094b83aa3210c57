Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace TELTATRA.Business
    ''' A client's ICar (ERP) features, one row per client (table ICarIntegration); the ERP is called over HTTP at the OutsideServicesURL setting.
    Public Class BLICarIntegration
        ''' The ERP client field a search looks in.
        Public Enum EntitySearchType
            ccdic_DCLFieldID_CH_TblClientBasic
            ccdic_DCLFieldIData_CH_TblClientBasic
            ccdic_DCLFieldTaxPayerNumber
        End Enum

        ''' Each is a column of ICarIntegration; numbered as the callers' ICar types (1 work orders, 3 reports).
        Public Enum CarIntegartionSettings
            SearchProcess = 1
            ModifyClientAccess = 2
            UploadDocument = 3
            SearchClientAccess = 4
            SearchAsseteAccess = 5
        End Enum

        ''' The client fields ModifyClient changes, in the ERP and in the inspection's entity.
        Public Enum ClientContactField
            Email = 1
            Address = 2
        End Enum

        Property ICarIntegrationId As Long
        Property ClientId As Integer
        Property SearchProcess As Boolean
        Property ModifyClientAccess As Boolean
        Property UploadDocument As Boolean
        Property SearchClientAccess As Boolean
        Property SearchAsseteAccess As Boolean

        ''' GETs erp/path, or POSTs the record there as JSON; returns the ERP's answer.
        Friend Shared Function CallErp(path As String, Optional record As Object = Nothing) As JToken
            Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                Dim address = BaseBusiness.GetSetting("OutsideServicesURL") & "erp/" & path
                Return JToken.Parse(If(record Is Nothing, client.DownloadString(address), client.UploadString(address, JsonConvert.SerializeObject(record))))
            End Using
        End Function

        ''' The ERP clients whose id is, or whose name or tax number contains, the search text.
        Function GetEntitiesDetails(userId As Integer, searchText As String, searchType As EntitySearchType, clientId As Integer) As List(Of BLEntity)
            Dim field = {"id", "name", "nif"}(searchType)
            Return CallErp("clients?" & field & "=" & Uri.EscapeDataString(searchText)).Select(Function(client) New BLEntity With {
                .entityId = client.Value(Of Long)("id"), .entityName = client.Value(Of String)("name"), .NIF = client.Value(Of String)("nif"),
                .email = client.Value(Of String)("email"), .address = client.Value(Of String)("address"), .clientId = clientId}).ToList()
        End Function

        ''' False where the field is unknown or the ERP has no such client; else the inspection's entity gets the value too.
        Function UpdateClientContact(userId As Integer, fieldType As Integer, newValue As String, clientId As Integer, scheduleId As Long) As Boolean
            If clientId = 0 OrElse Not [Enum].IsDefined(GetType(ClientContactField), fieldType) Then Return False
            Dim field = CType(fieldType, ClientContactField).ToString()
            Dim change As New Dictionary(Of String, Object) From {{"id", clientId}, {field.ToLowerInvariant(), newValue}, {"changedBy", userId}}
            If CallErp("clients", change).Value(Of Long)("id") = 0 Then Return False
            DataHelper.Execute("UPDATE Entity SET " & field & " = ? WHERE entityId = (SELECT entityId FROM ScheduleView WHERE scheduleId = ?)", newValue, scheduleId)
            Return True
        End Function

        ''' Whether the client has the feature; message names it where not.
        Function GetICarIntegrationAccess(setting As CarIntegartionSettings, clientId As Integer, ByRef message As String) As Boolean
            Dim granted = CBool(If(DataHelper.Scalar("SELECT " & setting.ToString() & " FROM ICarIntegration WHERE ClientId = ?", clientId), False))
            message = If(granted, String.Empty, setting.ToString() & "NotEnabled")
            Return granted
        End Function

        ''' With its content where it is a file here; the inspection keeps the date sent. errorCode 4 where the ERP took none.
        Function SendDocument(userId As Integer, scheduleId As Integer, documentPath As String, Optional ByRef errorCode As String = Nothing) As Boolean
            Dim document As New Dictionary(Of String, Object) From {{"scheduleId", scheduleId}, {"workOrder", New BLAgendamentor().GetSupplierNoForICar(scheduleId)}, {"sentBy", userId},
                {"fileName", Path.GetFileName(documentPath)}, {"content", If(File.Exists(documentPath), Convert.ToBase64String(File.ReadAllBytes(documentPath)), Nothing)}}
            SendDocument = CallErp("documents", document).Value(Of Long)("id") > 0
            If SendDocument Then DataHelper.Execute("UPDATE Schedule SET LastSentDate = ? WHERE scheduleId = ?", BaseBusiness.GetCurrentDateTime(), scheduleId)
            errorCode = If(SendDocument, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function

        ''' Opens an ERP work order for the inspection; its number becomes the inspection's SupplierNo.
        Function CreateWorkOrder(userId As Integer, scheduleId As Integer, ByRef errorMessage As String) As Boolean
            Dim inspection = New PI.Business.BLSchedule().GetQuickInspectionInfo(scheduleId)
            errorMessage = If(inspection Is Nothing, "RecordNotFound", String.Empty)
            If inspection Is Nothing Then Return False
            Dim workOrder = CallErp("workorders", New With {inspection.ScheduleCode, inspection.EstablishmentName, inspection.ChecklistName, inspection.ScheduleDate, .createdBy = userId}).Value(Of Long)("id")
            Return DataHelper.Execute("UPDATE Schedule SET SupplierNo = ? WHERE scheduleId = ?", workOrder, scheduleId) > 0
        End Function

        ''' Adds the inspection's result, date and observation to its ERP work order; False where it has none.
        Function SendInterventionToICar(userId As Integer, scheduleId As Integer) As Boolean
            Dim statistics = New InspectionStatistics().GetInspectionStatistics(scheduleId)
            Return statistics IsNot Nothing AndAlso CallErp("workorders", New With {.id = CLng(Val(New BLAgendamentor().GetSupplierNoForICar(scheduleId))), statistics.Result, statistics.InspectionDate, statistics.Observation, .interventionBy = userId}).Value(Of Long)("id") > 0
        End Function

        Function GetICarIntegrationSettings(clientId As Integer) As BLICarIntegration
            Return DataHelper.QueryFirst(Of BLICarIntegration)("SELECT * FROM ICarIntegration WHERE ClientId = ?", clientId)
        End Function

        ''' One row per client: the client's row is changed where it has one.
        Function SaveOrUpdateICarIntegrationSettings(settingsData As BLICarIntegration, ByRef messageKey As String) As Long
            settingsData.ICarIntegrationId = Convert.ToInt64(If(DataHelper.Scalar("SELECT ICarIntegrationId FROM ICarIntegration WHERE ClientId = ?", settingsData.ClientId), 0))
            SaveOrUpdateICarIntegrationSettings = DataHelper.Save("ICarIntegration", settingsData)
            messageKey = If(SaveOrUpdateICarIntegrationSettings = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        Private Shared Function ErpItems(path As String) As List(Of BLLookupItems)
            Return CallErp(path).Select(Function(record) New BLLookupItems With {.Id = record.Value(Of Long)("id"), .Description = record.Value(Of String)("name")}).ToList()
        End Function

        Function GetAllCompany(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            Return ErpItems("companies")
        End Function

        ''' The company's workshops.
        Function GetAllWorkshops(userId As Integer, clientId As Integer, empressaId As String) As List(Of BLLookupItems)
            Return ErpItems("workshops?companyId=" & Uri.EscapeDataString(empressaId))
        End Function

        Function GetAllSectionWorkshops(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            Return ErpItems("sectionworkshops")
        End Function

        ''' The ERP's brands; those the client has not yet are added to its Brand rows.
        Function GetAllBrands(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            GetAllBrands = ErpItems("brands")
            For Each brand In GetAllBrands
                DataHelper.Execute("INSERT INTO Brand (ClientId, Description, UserId) SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM Brand WHERE ClientId = ? AND Description = ?)", clientId, brand.Description, userId, clientId, brand.Description)
            Next
        End Function

        ''' The ERP's brand associates; those the client has not yet are added to its BrandAssociate rows.
        Function GetAllBrandAssociates(userId As Integer, clientId As Integer) As List(Of BLLookupItems)
            GetAllBrandAssociates = ErpItems("brandassociates")
            For Each associate In GetAllBrandAssociates
                DataHelper.Execute("INSERT INTO BrandAssociate (ClientId, Description, UserId) SELECT ?, ?, ? WHERE NOT EXISTS (SELECT 1 FROM BrandAssociate WHERE ClientId = ? AND Description = ?)", clientId, associate.Description, userId, clientId, associate.Description)
            Next
        End Function
    End Class
End Namespace
