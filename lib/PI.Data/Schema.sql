-- Applied to a new, empty database. Seed: what a first login needs (see README).
CREATE TABLE Client (clientId INTEGER PRIMARY KEY, clientName TEXT NOT NULL, imageURL TEXT, ClientCode TEXT, NIF TEXT, Phone TEXT, Mobile TEXT, Fax TEXT, Email TEXT, EmployeeId INTEGER, ClientTypeId INTEGER, PerfilOfClientId INTEGER, UpdatedBy INTEGER);
CREATE TABLE Vertical (verticalId INTEGER PRIMARY KEY, verticalName TEXT NOT NULL);
CREATE TABLE Language (languageId INTEGER PRIMARY KEY, languageName TEXT NOT NULL, CultureInfo TEXT NOT NULL, PICode TEXT, ERPCode TEXT, INTCode TEXT);
CREATE TABLE Users (UserId INTEGER PRIMARY KEY, UserName TEXT NOT NULL UNIQUE, Password TEXT NOT NULL, clientId INTEGER, verticalId INTEGER, languageId INTEGER, IsAdmin INTEGER NOT NULL DEFAULT 0, Email TEXT,
    EmployeeCode TEXT, EmployeeName TEXT, DesignationId INTEGER, Sex TEXT, SignatureImage TEXT, IsTecnico INTEGER DEFAULT 0, IsExternal INTEGER DEFAULT 0, PermissionId INTEGER,
    PackageCode TEXT, InvoiceSeries TEXT, UpdatedBy INTEGER, ERPUserName TEXT, ERPPassword TEXT, NotificationDeviceId TEXT);
CREATE TABLE ServiceToken (Token TEXT PRIMARY KEY, UserName TEXT, IpAddress TEXT, CreatedDate DATETIME, UpdatedDate DATETIME);
CREATE TABLE PILanguage (CultureInfo TEXT, ResourceKey TEXT, ResourceValue TEXT, PRIMARY KEY (CultureInfo, ResourceKey));
CREATE TABLE Logging (logId INTEGER PRIMARY KEY, userId INTEGER, logDate DATETIME, deviceType INTEGER, action TEXT, description TEXT);

CREATE TABLE Entity (entityId INTEGER PRIMARY KEY, clientId INTEGER, verticalId INTEGER, entityCode TEXT, entityName TEXT, address TEXT, email TEXT, createdBy INTEGER, entityTypeId INTEGER, naturezaId INTEGER,
    ProjectStatus TEXT, ProjectDate DATETIME, GestorCommertialId INTEGER, TechnicoId INTEGER, InformcanoCliente TEXT, InformcanoTecnicos TEXT, Observation TEXT, Mobile TEXT, ProjectSyncStatus INTEGER, NIF TEXT,
    ID_PI_BPMDefinition INTEGER, ReportMailSentDate DATETIME, ReportMailSentBy INTEGER, ExternalUserId INTEGER);
CREATE TABLE Establishment (establishmentId INTEGER PRIMARY KEY, clientId INTEGER, verticalId INTEGER, entityId INTEGER REFERENCES Entity, establishmentCode TEXT, establishmentName TEXT, address TEXT, createdBy INTEGER, countyId INTEGER, naturezaId INTEGER, parentId INTEGER, typologiaId INTEGER, idade TEXT, area TEXT, relatorioTypeId INTEGER, postalCode TEXT, email TEXT, validityDate DATETIME, nextDate DATETIME, objectTypeId INTEGER, PEStatusId INTEGER, source TEXT, ExternalUserId INTEGER);
CREATE TABLE Checklist (checklistId INTEGER PRIMARY KEY, clientId INTEGER, checklistName TEXT, TemplateChecklistId INTEGER, PIServiceTypeId INTEGER, Carga NUMERIC, IsTemplate INTEGER, CreatedBy INTEGER);
CREATE TABLE Schedule (scheduleId INTEGER PRIMARY KEY, clientId INTEGER, verticalId INTEGER, establishmentId INTEGER REFERENCES Establishment, checklistId INTEGER,
    inspectorId INTEGER, scheduleCode TEXT, scheduleDate DATETIME, status TEXT, createdBy INTEGER, InvoiceNumber TEXT, InvoiceDate DATETIME, InvoiceAmount NUMERIC, productId INTEGER,
    requestTypeId INTEGER, startTime DATETIME, endTime DATETIME, price NUMERIC, vatPercent NUMERIC, parentScheduleId INTEGER,
    reInspectionComment TEXT, CertificateStatus TEXT, InspectionResult TEXT, ApprovedDate DATETIME, LastMailedDate DATETIME, LastPrintedDate DATETIME, PaperOrEmail TEXT, IsAllowToShareCertificate INTEGER, cancelReason TEXT, cancelledBy INTEGER, cancelledDate DATETIME, priceWithVat NUMERIC, IsDownloaded INTEGER DEFAULT 0, DownloadedBy INTEGER, invoiceObjectId INTEGER,
    Observation TEXT, Lifecycle INTEGER, ClosedDate DATETIME, StatusID INTEGER, PinColorCode TEXT, LockedBy INTEGER, LastSentDate DATETIME, SupplierNo TEXT, UpdatedBy INTEGER, ScheduleImportLogId INTEGER);

CREATE TABLE CheckListConfig (ID INTEGER PRIMARY KEY, ID_PI_Checklist INTEGER, ParentId INTEGER, Description TEXT, SortOrder INTEGER,
    BookMark TEXT, ID_PI_FormulaHeader INTEGER, IsPositive INTEGER DEFAULT 0, IsNumeric INTEGER DEFAULT 0, IsDefault INTEGER DEFAULT 0,
    AlterImage TEXT, PreAttachedImage TEXT, TemplateConfigId INTEGER, ObservationId INTEGER, IsActive INTEGER DEFAULT 1);
CREATE TABLE CheckListConfiqObser (ID INTEGER PRIMARY KEY, ID_PI_ChecklistConfiguration INTEGER REFERENCES CheckListConfig, ColumnName TEXT, SortOrder INTEGER);
CREATE TABLE RiskFactor (RiskFactorId INTEGER PRIMARY KEY, Code INTEGER, Description TEXT);
CREATE TABLE RiskScale (RiskScaleId INTEGER PRIMARY KEY, RiskFactorId INTEGER REFERENCES RiskFactor, ScaleId INTEGER, ScaleValue TEXT);
CREATE TABLE ChecklistExecution (ID INTEGER PRIMARY KEY, ID_CH_tblAgendamentor INTEGER REFERENCES Schedule, ID_Project INTEGER, ID_ProjectService INTEGER,
    ID_PI_Checklist INTEGER, StartDate DATETIME, EndDate DATETIME, ReportGenerationDate DATETIME, SpecificationManagement INTEGER DEFAULT 0);
CREATE TABLE ChecklistExecutionDetails (ID INTEGER PRIMARY KEY, ID_PI_ChecklistExecution INTEGER REFERENCES ChecklistExecution, ID_PI_ChecklistConfiguration INTEGER,
    Scale INTEGER, Observations TEXT, ID_PI_tblMastRiskFactor INTEGER, CorrectiveAction TEXT, ID_PI_FormulaResultsHeader INTEGER, NonConfirmation TEXT, UserID INTEGER,
    Longitude TEXT, Lattitude TEXT, RepeatQuestionId TEXT, RepeatOrder INTEGER, RepeatLevelId TEXT, RepeatLevelOrder INTEGER, IsDisagree INTEGER DEFAULT 0, NumericStepper INTEGER DEFAULT 0, AlternateText TEXT, ID_InternalTable INTEGER,
    FreeText TEXT, ID_PI_ObjectSubCategory INTEGER, ID_RepeatQuestionsGroup INTEGER, ID_CascadingDropDownValues TEXT, ID_PI_InspectionAssets INTEGER, IsOnline INTEGER DEFAULT 0);
CREATE TABLE CheckListExeImages (dbID INTEGER PRIMARY KEY, dbID_PI_ChecklistExecutionDetails INTEGER REFERENCES ChecklistExecutionDetails, dbImageName TEXT,
    dbObservationText TEXT, dbLongitude TEXT, dbLattitude TEXT, dbImageReferenceNo INTEGER, dbDocumentName TEXT, dbUploadDocumentTo TEXT, dbIsResponseImage INTEGER DEFAULT 0, dbObserId_PI_TblMastObservation INTEGER, dbRowNumber INTEGER);

CREATE TABLE Feedback (feedbackId INTEGER PRIMARY KEY, agendamentorGuid TEXT UNIQUE, publicGuid TEXT, scheduleId INTEGER REFERENCES Schedule, userId INTEGER, createdDate DATETIME);
CREATE TABLE FeedbackAnswer (feedbackAnswerId INTEGER PRIMARY KEY, agendamentorGuid TEXT REFERENCES Feedback (agendamentorGuid), questionId INTEGER, answerId INTEGER,
    userId INTEGER, checklistId INTEGER, freeTextValue TEXT, createdDate DATETIME);

-- Configuration (request types ... entity types)
CREATE TABLE RequestType (RequestTypeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Currency (CurrencyId INTEGER PRIMARY KEY, Code TEXT, Description TEXT);
CREATE TABLE EcnomicActivities (EcnomicActivitiesId INTEGER PRIMARY KEY, Code TEXT, Description TEXT);
CREATE TABLE EACReferenceValue (EACReferenceValueId INTEGER PRIMARY KEY, EcnomicActivitiesId INTEGER, Description TEXT, ReferenceValue NUMERIC);
CREATE TABLE EquipmentType (EquipmentTypeId INTEGER PRIMARY KEY, Code TEXT, Description TEXT);
CREATE TABLE Equipment (EquipmentId INTEGER PRIMARY KEY, EquipmentTypeId INTEGER, Code TEXT, Description TEXT);
CREATE TABLE EquipmentHistory (EquipmentHistoryId INTEGER PRIMARY KEY, EquipmentId INTEGER, HistoryDate DATETIME, Description TEXT);
CREATE TABLE PassCutoffConfiguration (PassCutoffConfigurationId INTEGER PRIMARY KEY, ClientId INTEGER, id_product INTEGER, Description TEXT, Cutoff NUMERIC);
CREATE TABLE Natureza (NaturezaId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE EntityType (EntityTypeId INTEGER PRIMARY KEY, EntityType TEXT, Description TEXT);

-- Configuration (document numbers ... entity popups)
CREATE TABLE DocNoManager (DocNoManagerId INTEGER PRIMARY KEY, DocumentType TEXT, Year INTEGER, ProductId INTEGER, Prefix TEXT, NumberFormat TEXT, LastNumber INTEGER);
CREATE TABLE Title (TitleId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE GasType (GasTypeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ParseText (ParseTextId INTEGER PRIMARY KEY, PlaceHolderText TEXT, Description TEXT, SortNo INTEGER);
CREATE TABLE ParseTextStyle (ParseTextStyleId INTEGER PRIMARY KEY, ParseTextId INTEGER, InspectionTypeId INTEGER, Style TEXT);
CREATE TABLE Country (CountryId INTEGER PRIMARY KEY, CountryName TEXT);
CREATE TABLE PostalCode (PostalCodeId INTEGER PRIMARY KEY, CountryId INTEGER, Code TEXT, Locality TEXT);
CREATE TABLE AddressRepostories (AddressRepostoriesId INTEGER PRIMARY KEY, PostalCodeId INTEGER, Address TEXT);
CREATE TABLE EmailType (EmailTypeId INTEGER PRIMARY KEY, Code TEXT);
CREATE TABLE EmailTemplate (EmailTemplateId INTEGER PRIMARY KEY, EmailTypeId INTEGER, Description TEXT, Subject TEXT, Body TEXT, ProductId INTEGER, CheckListId INTEGER,
    TechnicianId INTEGER DEFAULT 0, IsStatic INTEGER DEFAULT 0);
CREATE TABLE ScheduleImportLog (ScheduleImportLogId INTEGER PRIMARY KEY, FileName TEXT, ImportDate DATETIME);
CREATE TABLE QuarterlyObjectiveImport (QuarterlyObjectiveImportId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, FileName TEXT, ImportDate DATETIME, Status TEXT);
CREATE TABLE QuarterlyObjectiveImportDetails (QuarterlyObjectiveImportDetailsId INTEGER PRIMARY KEY, QuarterlyObjectiveImportId INTEGER, UserName TEXT, Objective INTEGER);
CREATE TABLE County (CountyId INTEGER PRIMARY KEY, Name TEXT, DistrictId INTEGER);
CREATE TABLE InvoiceReport (Id INTEGER PRIMARY KEY, Name TEXT);

INSERT INTO Client (clientId, clientName) VALUES (1, 'Default client');
INSERT INTO Vertical (verticalId, verticalName) VALUES (1, 'Default vertical');
INSERT INTO Language (languageId, languageName, CultureInfo) VALUES (1, 'English', 'en-US');
INSERT INTO Users (UserId, UserName, Password, clientId, verticalId, languageId, IsAdmin) VALUES (1, 'admin', 'admin', 1, 1, 1, 1);

-- ChecklistProcess: question tree
CREATE TABLE BookMarkMaster (BookMarkId INTEGER PRIMARY KEY, Description TEXT, ClientId INTEGER);
CREATE TABLE Observation (ObservationId INTEGER PRIMARY KEY, ID_Product INTEGER, Description TEXT);
CREATE TABLE SpecificationManagement (SpecificationManagementId INTEGER PRIMARY KEY, ChecklistId INTEGER, Description TEXT);
CREATE TABLE SynchronizationManagement (SynchronizationManagementId INTEGER PRIMARY KEY, ChecklistId INTEGER, SynchronizedDate DATETIME);

-- ChecklistProcess: executions and answers

-- ChecklistProcess: images, observations, defects and results
CREATE TABLE CheckListExeObservation (dbID INTEGER PRIMARY KEY, dbDetailsId INTEGER, dbColumnId INTEGER, dbRowNumber INTEGER, dbObservationText TEXT);
CREATE TABLE CheckListExeCmpHistory (dbID INTEGER PRIMARY KEY, dbExecutionId INTEGER, dbDescription TEXT);
CREATE TABLE Defects (DefectsId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER, Description TEXT);
CREATE TABLE DefectsImages (DefectsImagesId INTEGER PRIMARY KEY, DefectsId INTEGER, ImageName TEXT);
CREATE TABLE ChecklistExecutionResult (ID INTEGER PRIMARY KEY, ExecutionId INTEGER, ExecutedQuestionCount INTEGER, TotalScore NUMERIC, Observation TEXT);
CREATE TABLE CheckListExeResult (dbID INTEGER PRIMARY KEY, dbDetailsId INTEGER, dbResultText TEXT, dbBookmark TEXT);
CREATE TABLE CheckListExeResultObser (dbID INTEGER PRIMARY KEY, dbResultId INTEGER, dbObservationText TEXT);

-- PropertyInspector (access levels ... products)
CREATE TABLE AccessLevel (AccessLevelId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE SHLOK_UI (SHLOK_UIId INTEGER PRIMARY KEY, ClientId INTEGER, UIType INTEGER, Name TEXT);
CREATE TABLE _SHLOK_UI_AccessLevels (Id INTEGER PRIMARY KEY, IdShlok_UI INTEGER REFERENCES SHLOK_UI, GroupId INTEGER, CanView INTEGER, CanEdit INTEGER);
CREATE TABLE Zona (ZonaId INTEGER PRIMARY KEY, AgendamentorId INTEGER REFERENCES Schedule, ZonaName TEXT);
CREATE TABLE ClientType (ClientTypeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Coverage (CoverageId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE PIServiceTypes (PIServiceTypesId INTEGER PRIMARY KEY, ClientId INTEGER, Code TEXT, Description TEXT, MenuImage TEXT);

-- PropertyInspector (civil status ... regions)
CREATE TABLE CivilStatus (CivilStatusId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE TechnicoType (TechnicoTypeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ObjectAttribute (ObjectAttributeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Regions (RegionsId INTEGER PRIMARY KEY, Description TEXT);

-- PropertyInspector (report types ... address types)
CREATE TABLE RelatorioType (RelatorioTypeId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE CodeTRICEA (CodeTRICEAId INTEGER PRIMARY KEY, Code TEXT, Description TEXT);
CREATE TABLE PerfilofClients (PerfilofClientsId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Typologia (TypologiaId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Types (TypesId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE EconomicActivity (EconomicActivityId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE PIAddressType (PIAddressTypeId INTEGER PRIMARY KEY, Description TEXT);

-- PropertyInspector (PropertyInspector.2.vb)
CREATE TABLE PaymentMethod (PaymentMethodId INTEGER PRIMARY KEY, PICode TEXT, ERPCode TEXT, INTCode TEXT, Description TEXT);
CREATE TABLE District (DistrictId INTEGER PRIMARY KEY, CountryId INTEGER, Description TEXT);
CREATE TABLE InspectionMails (InspectionMailsId INTEGER PRIMARY KEY, AgendamentorId INTEGER, MailTo TEXT, Subject TEXT, Body TEXT, MailSentDate DATETIME, MailStatus TEXT, API_MailStatus TEXT);
CREATE TABLE ExternalUser (ExternalUserId INTEGER PRIMARY KEY, EntityId INTEGER, Name TEXT, EmailId TEXT, Password TEXT, UserType TEXT);
CREATE TABLE RelatorioTemplateUsers (RelatorioTemplateUsersId INTEGER PRIMARY KEY, RelatorioTemplateId INTEGER, UserId INTEGER);
CREATE TABLE DocNo_ProductMapping (DocNo_ProductMappingId INTEGER PRIMARY KEY, DocNoId INTEGER, ProductId INTEGER);
CREATE TABLE CompanyAddressRegions (CompanyAddressRegionsId INTEGER PRIMARY KEY, ClientId INTEGER, ClientAddressId INTEGER, RegionId INTEGER);
CREATE TABLE CompanyBranchUsers (CompanyBranchUsersId INTEGER PRIMARY KEY, EmployeeId INTEGER, ClientAddressId INTEGER, CreatedUserId INTEGER);
CREATE TABLE InvoiceApplication (InvoiceApplicationId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ChecklistManagement (ChecklistManagementId INTEGER PRIMARY KEY, ProductId INTEGER, ChecklistId INTEGER);
CREATE VIEW ScheduleView AS SELECT s.*, o.entityId, o.countyId, o.naturezaId, r.Description AS inspectionType, n.Description AS installationType, u.UserName AS technician, c.Name AS county, strftime('%Y-%m', scheduleDate) AS month,
    coalesce((SELECT max(EndDate) FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = scheduleId), scheduleDate) AS doneDate FROM Schedule s LEFT JOIN Establishment o USING (establishmentId)
    LEFT JOIN RequestType r USING (requestTypeId) LEFT JOIN Natureza n ON n.NaturezaId = o.naturezaId LEFT JOIN Users u ON u.UserId = s.inspectorId LEFT JOIN County c ON c.CountyId = o.countyId;

-- PropertyInspector (PropertyInspector.19 and .21)
CREATE TABLE PaymentTerm (PaymentTermId INTEGER PRIMARY KEY, PICode TEXT, ERPCode TEXT, INTCode TEXT, Description TEXT);
CREATE TABLE TaxRate (TaxRateId INTEGER PRIMARY KEY, ERPCode TEXT, INTCode TEXT, Description TEXT, Rate NUMERIC);
CREATE TABLE Tag (TagId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE EnvironmentDetails (ID INTEGER PRIMARY KEY, UserId INTEGER, Description TEXT, Url TEXT);
CREATE TABLE TM_TaskStatus (ID INTEGER PRIMARY KEY, ClientID INTEGER, VerticalId INTEGER, ComponentType TEXT, Description TEXT);
CREATE TABLE InspectionStatus (ID INTEGER PRIMARY KEY, ClientID INTEGER, VerticalId INTEGER, Description TEXT);
CREATE TABLE PI_GYRScoreConfiguration (ID INTEGER PRIMARY KEY, ID_ReportConfig INTEGER, ClientID INTEGER, VerticalId INTEGER, Description TEXT, MinScore NUMERIC, MaxScore NUMERIC);
CREATE TABLE ChecklistKPI (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, ChecklistId INTEGER, Description TEXT, Target NUMERIC);
CREATE TABLE PI_CheckListAdditonalSignature (ID INTEGER PRIMARY KEY, ID_PI_ChecklistExecution INTEGER, Name TEXT, Signature TEXT, UserId INTEGER);
CREATE TABLE UserSettingsDetails (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, UserId INTEGER, ProductId INTEGER, DelegationAddressId INTEGER);
CREATE TABLE BackupTypes (BackupTypesId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE BackupHistory (BackupHistoryId INTEGER PRIMARY KEY, BackupTypesId INTEGER, FileName TEXT, BackupDate DATETIME, DeletedBy INTEGER);
CREATE TABLE TransparancyData (TransparancyDataId INTEGER PRIMARY KEY, UserId INTEGER, UserName TEXT);

-- PropertyInspector (clients and contacts)
CREATE TABLE ObjectChecklistSettings (ID INTEGER PRIMARY KEY, ProductID INTEGER, ChecklistID INTEGER, ObjectID INTEGER);
CREATE TABLE Contacts (dbID INTEGER PRIMARY KEY, dbParentId INTEGER, dbType TEXT, dbContactName TEXT, dbEmail TEXT);
CREATE TABLE ClientAddress (ClientAddressId INTEGER PRIMARY KEY, ClientId INTEGER, Address TEXT, IsMainAddress INTEGER);

-- PropertyInspector (employees)
CREATE TABLE PasswordHistory (PasswordHistoryId INTEGER PRIMARY KEY, UserId INTEGER REFERENCES Users, Password TEXT, ChangedDate DATETIME);
CREATE TABLE LicenseInfo (LicenseInfoId INTEGER PRIMARY KEY, ClientId INTEGER, UserId INTEGER, LicenseKey TEXT, ExpiryDate DATETIME);
CREATE TABLE UserEquipments (UserEquipmentId INTEGER PRIMARY KEY, UserId INTEGER REFERENCES Users, EquipmentId INTEGER REFERENCES Equipment, SerialNumber TEXT);

-- PropertyInspector (employee addresses ... project documents)
CREATE TABLE EmployeeAddress (EmployeeAddressId INTEGER PRIMARY KEY, EmployeeId INTEGER, Address TEXT);
CREATE TABLE EmployeeRegions (EmployeeRegionsId INTEGER PRIMARY KEY, EmployeeId INTEGER, RegionId INTEGER);
CREATE TABLE EmployeeServices (EmployeeServicesId INTEGER PRIMARY KEY, EmployeeId INTEGER, ServiceId INTEGER);
CREATE TABLE ProjectObjectAttributes (ProjectObjectAttributesId INTEGER PRIMARY KEY, ProjectObjectId INTEGER, ObjectAttributeId INTEGER, Value TEXT);
CREATE TABLE ProjectOutrosElements (ProjectOutrosElementsId INTEGER PRIMARY KEY, ProjectObjectId INTEGER, Description TEXT);
CREATE TABLE ProjectServices (ProjectServicesId INTEGER PRIMARY KEY, ProjectObjectId INTEGER, ServiceId INTEGER, IsRelatorio INTEGER);
CREATE TABLE CoverageValues (CoverageValuesId INTEGER PRIMARY KEY, ProjectObjectId INTEGER, CoverageId INTEGER, Value TEXT);
CREATE TABLE ProjectDocuments (ProjectDocumentsId INTEGER PRIMARY KEY, ProjectId INTEGER, ParentId INTEGER, DocumentName TEXT, FilePath TEXT, ProjectObjectId INTEGER DEFAULT 0, ObjectId INTEGER DEFAULT 0, EntityId INTEGER DEFAULT 0, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, ValidatedBy INTEGER, ValidatedOn DATETIME);
CREATE TABLE ProjectObjectDocuments (ProjectObjectDocumentsId INTEGER PRIMARY KEY, ProjectDocumentsId INTEGER, ProjectObjectId INTEGER);

-- PropertyInspector (address types ... project attributes)
CREATE TABLE Scale (ScaleId INTEGER PRIMARY KEY, Description TEXT, ScaleValue NUMERIC);
CREATE TABLE ImageTypeMaster (ImageTypeMasterId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ImageMaster (ImageMasterId INTEGER PRIMARY KEY, ImageTypeMasterId INTEGER, Description TEXT, ImageName TEXT);
CREATE TABLE ObservationDetails (ObservationDetailsId INTEGER PRIMARY KEY, ObservationId INTEGER, Description TEXT);
CREATE TABLE CorrectiveActions (CorrectiveActionsId INTEGER PRIMARY KEY, CorrectiveActionsGroupId INTEGER, PIServiceTypesId INTEGER, TechnicianId INTEGER, Description TEXT);
CREATE TABLE ProjectAttributes (ProjectAttributesId INTEGER PRIMARY KEY, Description TEXT);

-- PropertyInspector (service types and projects)
CREATE TABLE ProjectRelatarioType (ProjectRelatarioTypeId INTEGER PRIMARY KEY, ProjectId INTEGER, RelatorioTypeId INTEGER);

-- PropertyInspector (report templates, entities, establishments)
CREATE TABLE RelatorioTemplate (RelatorioTemplateId INTEGER PRIMARY KEY, Description TEXT, ProductId INTEGER, ChecklistId INTEGER DEFAULT 0, IsCustom INTEGER DEFAULT 0);
CREATE TABLE Designation (DesignationId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE EntityProduct (ID INTEGER PRIMARY KEY, EntityID INTEGER, ProductID INTEGER, UserId INTEGER);

-- PropertyInspector (PropertyInspector.3.vb)
CREATE TABLE ContractAssets (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, Description TEXT, Email TEXT, ExpiryDate DATETIME, ServiceDate DATETIME);
CREATE TABLE ServiceCommunicationTemplate (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, Description TEXT, Subject TEXT, Body TEXT);
CREATE TABLE NotificationHistory (ID INTEGER PRIMARY KEY, JobId INTEGER, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, ContractAssetId INTEGER, ServiceTemplateId INTEGER, MailTo TEXT, Subject TEXT, Body TEXT, SentDate DATETIME);
CREATE TABLE ChecklistResultType (ID INTEGER PRIMARY KEY, ServiceTypeId INTEGER, Description TEXT);
CREATE TABLE CriticalCombinations (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, Description TEXT);
CREATE TABLE CriticalCombinationsDetails (ID INTEGER PRIMARY KEY, CriticalCombinationsId INTEGER, ChecklistConfigId INTEGER, ResultTypeId INTEGER, Description TEXT);
CREATE TABLE LookupValues (LookupValuesId INTEGER PRIMARY KEY, LookupMasterId INTEGER, Description TEXT);

-- ProInspectorJson (ProInspectorIOSAsyncService.svc.vb)
CREATE TABLE Notifications (NotificationId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, UserId INTEGER REFERENCES Users, DeviceId TEXT, Title TEXT, Message TEXT, Status TEXT DEFAULT 'Unread', CreatedDate DATETIME, ReadDate DATETIME);
CREATE TABLE Documents (DocumentsId INTEGER PRIMARY KEY, ClientId INTEGER, ProductId INTEGER, Description TEXT, FileName TEXT);
CREATE TABLE DynamicAttributeConfig (DynamicAttributeConfigId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER DEFAULT 0, ObjectTypeId INTEGER, AttributeName TEXT, Label TEXT, DataType TEXT, SortOrder INTEGER);
CREATE TABLE DynamicAttributes (DynamicAttributesId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, ObjectId INTEGER, AttributeName TEXT, AttributeValue TEXT, UpdatedBy INTEGER, UNIQUE (ClientId, VerticalId, ObjectId, AttributeName));
CREATE TABLE ValidityDateSetting (ID INTEGER PRIMARY KEY, ChecklistId INTEGER, InspectionResult TEXT, ValidityIntervalType TEXT, ValidityInterval INTEGER);
CREATE TABLE CED_Signatures (dbID INTEGER PRIMARY KEY, dbID_PI_ChecklistExecution INTEGER REFERENCES ChecklistExecution, dbImageType TEXT, dbSignFileName TEXT, dbName TEXT, dbActivityExecutionId INTEGER, dbUserId INTEGER);
CREATE TABLE BPMActivitySignatureImages (ID INTEGER PRIMARY KEY, ActivityExecutionId INTEGER, FileName TEXT, UserId INTEGER);

-- ProInspectorJson (ProInspectorJson.2.svc.vb)
CREATE TABLE ProjectDefaultValues (ProjectDefaultValuesId INTEGER PRIMARY KEY, UserId INTEGER DEFAULT 0, State TEXT, Country TEXT, Distance NUMERIC);
CREATE TABLE DefaultSettings (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, ComponentId INTEGER, State TEXT, Country TEXT, RangeKm NUMERIC);
CREATE TABLE PI_ResultDescription (ID INTEGER PRIMARY KEY, ChecklistId INTEGER, Result TEXT, Description TEXT, EnableValidityDate INTEGER, MandatoryValidityDate INTEGER);
CREATE TABLE BPMActivity (ID INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, StatusCode TEXT, Comments TEXT, Disagree INTEGER DEFAULT 0, IsActive INTEGER DEFAULT 1, UpdatedBy INTEGER, UpdatedDate DATETIME);
CREATE TABLE ClientReportsConfiguration (ClientReportsConfigurationId INTEGER PRIMARY KEY, ClientId INTEGER, ProductId INTEGER, CheckListId INTEGER, ID_ReportFormats INTEGER, IsDefault INTEGER DEFAULT 0);
CREATE TABLE DocumentsList (DocumentsListId INTEGER PRIMARY KEY, ProductId INTEGER, Title TEXT, DocumentName TEXT);
CREATE TABLE Transactions (TransactionId INTEGER PRIMARY KEY, EmployeeId INTEGER, ScheduleId INTEGER, TransactionTypeId INTEGER, PIServiceTypeID INTEGER, TransactionDate DATETIME, Amount NUMERIC, Description TEXT);
CREATE TABLE DeviceTracking (DeviceTrackingId INTEGER PRIMARY KEY, UDID TEXT, UserId INTEGER, Longitude TEXT, Lattitude TEXT, LogText TEXT, AppVersion TEXT, InspectionCode TEXT, TrackedDate DATETIME);

-- ProInspectorJson (ProInspectorJson.4.svc.vb)
CREATE TABLE Device (ID INTEGER PRIMARY KEY, DeviceId TEXT UNIQUE, DeviceFamily TEXT, UserId INTEGER REFERENCES Users, AppVersion TEXT, IsLoggedIn INTEGER DEFAULT 0, LogoutDate DATETIME);
CREATE TABLE VersionManagement (VersionManagementId INTEGER PRIMARY KEY, DeviceType TEXT, Version TEXT, Description TEXT, DownloadUrl TEXT, IsMandatory INTEGER DEFAULT 0, ReleaseDate DATETIME);
CREATE TABLE FormulaConfigDetails (FormulaConfigDetailsId INTEGER PRIMARY KEY, FormulaHeaderId INTEGER, SortOrder INTEGER, Expression TEXT, IsDynamic INTEGER DEFAULT 0, ChecklistConfigId INTEGER REFERENCES CheckListConfig);
CREATE TABLE Modules (ModulesId INTEGER PRIMARY KEY, ClientId INTEGER REFERENCES Client, ModuleCode INTEGER, UNIQUE (ClientId, ModuleCode));
CREATE TABLE _WELMERIA_UI_AccessLevels (Id INTEGER PRIMARY KEY, ClientId INTEGER, UIType INTEGER, UIName TEXT, GroupId INTEGER, CanView INTEGER DEFAULT 0, CanEdit INTEGER DEFAULT 0);
CREATE TABLE InspectionCompleteSettings (InspectionCompleteSettingsId INTEGER PRIMARY KEY, ProductId INTEGER, Code TEXT, Description TEXT, IsEnabled INTEGER DEFAULT 0, SortOrder INTEGER);
CREATE TABLE DocumentHeader (DocumentHeaderId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, DocumentType TEXT, DocumentNumber TEXT, PrintCount INTEGER DEFAULT 0, LastPrintedDate DATETIME);

-- ProInspectorJson (ProInspectorJSON.10.svc.vb)
CREATE TABLE ICarIntegration (ICarIntegrationId INTEGER PRIMARY KEY, ClientId INTEGER UNIQUE, SearchProcess INTEGER DEFAULT 0, ModifyClientAccess INTEGER DEFAULT 0, UploadDocument INTEGER DEFAULT 0, SearchClientAccess INTEGER DEFAULT 0, SearchAsseteAccess INTEGER DEFAULT 0);
CREATE TABLE CascadingDropdown (ID INTEGER PRIMARY KEY, CascadingMasterID INTEGER, ParentID INTEGER DEFAULT 0, Description TEXT);
CREATE TABLE PIObjectAttributes (PIObjectAttributesId INTEGER PRIMARY KEY, ObjectId INTEGER UNIQUE REFERENCES Establishment, BrandId INTEGER, ModelId INTEGER, LicensePlate TEXT, UpdatedBy INTEGER);
CREATE TABLE FOSyncTables (FOSyncTablesId INTEGER PRIMARY KEY, ClientId INTEGER, TableCode TEXT, ReferenceId INTEGER, UpdatedDate DATETIME);
CREATE TABLE MobilityThemeConfiguration (MobilityThemeConfigurationId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, ComponentId INTEGER, BackgroundColor TEXT, FontColor TEXT, FontSize INTEGER);
CREATE TABLE ActivityTracker (ActivityTrackerId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, UserId INTEGER, ActivityDate DATETIME, BreakTime TEXT, BreakDescription TEXT, LookupId INTEGER);
CREATE TABLE UserGroupUsers (UserGroupUsersId INTEGER PRIMARY KEY, UserGroupId INTEGER, UserId INTEGER REFERENCES Users);

-- TaskManager (TaskManager.svc.vb)
CREATE TABLE TM_Task (ID INTEGER PRIMARY KEY, ParentId INTEGER DEFAULT 0, BusinessVerticalsId INTEGER, ID_PI_ChecklistExecutionDetails INTEGER, AgendamentorId_CH_tblAgendamentor INTEGER, EntityId INTEGER, ProductId INTEGER,
    Title TEXT, Description TEXT, StatusType TEXT, TaskStatus INTEGER, TaskType TEXT, ID_User_Internal_Owner INTEGER, isShowContactUsers INTEGER, DueDate DATETIME, Latitude NUMERIC, Longitude NUMERIC,
    CreatedBy INTEGER, CreatedDate DATETIME, UpdatedBy INTEGER, UpdatedDate DATETIME);
CREATE TABLE TM_TaskDetails (ID INTEGER PRIMARY KEY, ID_TM_Task INTEGER REFERENCES TM_Task, ParentId INTEGER DEFAULT 0, Description TEXT, ImagePath TEXT, ImageId TEXT, CreatedBy INTEGER, CreatedDate DATETIME);
CREATE VIEW TM_TaskView AS SELECT t.*, s.scheduleCode AS ScheduleCode, s.establishmentId AS ObjectId, o.establishmentName AS ObjectName, ifnull(nullif(t.EntityId, 0), o.entityId) AS ProjectId, e.entityName AS EntityName,
    s.productId AS ScheduleProductId, CASE WHEN t.isShowContactUsers THEN (SELECT dbContactName FROM Contacts WHERE dbID = t.ID_User_Internal_Owner) ELSE u.UserName END AS OwnerName, q.Description AS Question
    FROM TM_Task t LEFT JOIN Schedule s ON s.scheduleId = t.AgendamentorId_CH_tblAgendamentor LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId
    LEFT JOIN Entity e ON e.entityId = ifnull(nullif(t.EntityId, 0), o.entityId) LEFT JOIN Users u ON u.UserId = t.ID_User_Internal_Owner
    LEFT JOIN ChecklistExecutionDetails d ON d.ID = t.ID_PI_ChecklistExecutionDetails LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration;
CREATE TABLE NotificationSetting (NotificationSettingId INTEGER PRIMARY KEY, ProductID INTEGER, ObjectMainContact INTEGER, ObjectContact INTEGER, Inspector INTEGER);
CREATE TABLE Lookup (Id INTEGER PRIMARY KEY, LookupType INTEGER, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, Name TEXT, Description TEXT, SubDescription TEXT);

-- PropertyInspector (PropertyInspector.3.svc.vb)
ALTER TABLE ProjectServices ADD COLUMN Carga NUMERIC;
ALTER TABLE RelatorioTemplate ADD COLUMN Document TEXT;
ALTER TABLE RelatorioTemplate ADD COLUMN Resumo TEXT;
ALTER TABLE RelatorioTemplate ADD COLUMN Type TEXT;
ALTER TABLE RelatorioTemplate ADD COLUMN TechnicianId INTEGER DEFAULT 0;
ALTER TABLE RelatorioTemplate ADD COLUMN ClientId INTEGER;
ALTER TABLE RelatorioTemplate ADD COLUMN IsDefaultCertificate INTEGER DEFAULT 0;
CREATE TABLE RelatorioService (RelatorioServiceId INTEGER PRIMARY KEY, RelatorioTemplateId INTEGER, ServiceId INTEGER);
CREATE TABLE RelatorioTemplateVersion (RelatorioTemplateVersionId INTEGER PRIMARY KEY, RelatorioTemplateId INTEGER, Document TEXT);
CREATE TABLE RelatorioSubTemplate (RelatorioSubTemplateId INTEGER PRIMARY KEY, Description TEXT, RelatorioTypeId INTEGER, ServiceId INTEGER DEFAULT 0, Document TEXT);
CREATE TABLE RelatorioSubTemplateVersion (RelatorioSubTemplateVersionId INTEGER PRIMARY KEY, RelatorioSubTemplateId INTEGER, Document TEXT);
CREATE TABLE TemplateMapping (TemplateMappingId INTEGER PRIMARY KEY, RelatorioTemplateId INTEGER, BookMark TEXT, ViewName TEXT, ColumnName TEXT);
CREATE TABLE MastTemplateMerge (MastTemplateMergeId INTEGER PRIMARY KEY, Description TEXT, CreatedBy INTEGER);
CREATE TABLE MastTemplateMergeDetail (MastTemplateMergeDetailId INTEGER PRIMARY KEY, MastTemplateMergeId INTEGER, RelatorioTemplateId INTEGER, SortOrder INTEGER);
CREATE TABLE ProjectServiceExecution (ProjectServiceExecutionId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER, ProjectServiceId INTEGER, AgendamentorId INTEGER, TechnicoId INTEGER, ElementId INTEGER,
    ZonaId INTEGER, Type TEXT, GrauAnomalia TEXT, Analises TEXT, Observacoes TEXT, MedidaCorrectivas TEXT, Photos TEXT, Attachment TEXT);
CREATE TABLE InternalMessaging (InternalMessagingId INTEGER PRIMARY KEY, SenderId INTEGER, ClientId INTEGER, ProjectId INTEGER, Subject TEXT, Message TEXT, SentDate DATETIME, IsSenderDelete INTEGER DEFAULT 0);
CREATE TABLE InternalMessagingGroupMembers (InternalMessagingGroupMembersId INTEGER PRIMARY KEY, InternalMessagingId INTEGER, EmployeeId INTEGER, IsMessageRead INTEGER DEFAULT 0, IsReceiverDelete INTEGER DEFAULT 0, Status TEXT);
CREATE TABLE Setup (SetupId INTEGER PRIMARY KEY, dbClientID_CH_TblClientBasic INTEGER, CompanyName TEXT);
CREATE VIEW RelatorioMappingView AS SELECT entityName, establishmentName, o.address, x.* FROM ProjectServiceExecution x JOIN Establishment o ON establishmentId = ProjectObjectId JOIN Entity USING (entityId);
CREATE VIEW CertificateMappingView AS SELECT * FROM ScheduleView;
CREATE VIEW InvoiceMappingView AS SELECT clientName, InvoiceNumber, InvoiceDate, InvoiceAmount, price, vatPercent FROM Schedule JOIN Client USING (clientId);

-- PropertyInspector (PropertyInspector.16.svc.vb)
CREATE TABLE ReportTemplate (ID INTEGER PRIMARY KEY, ClientId INTEGER, ProductId INTEGER, ReportType TEXT, Description TEXT);
CREATE TABLE ReportTemplateVersion (ID INTEGER PRIMARY KEY, ReportTemplateId INTEGER, TemplateDocument TEXT, VersionDate DATETIME);
CREATE TABLE ReportMapping (ID INTEGER PRIMARY KEY, ReportTemplateId INTEGER, Placeholder TEXT, FieldName TEXT, GroupName TEXT);
CREATE TABLE MultiLineObservation (ID INTEGER PRIMARY KEY, ClientId INTEGER, ServiceConfigId INTEGER, Description TEXT, ObservationText TEXT);
CREATE TABLE Brand (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, EntityId INTEGER, Description TEXT, UserId INTEGER);
CREATE TABLE CertificationLevel (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, Description TEXT, IsExtendedDescriptionMandatory INTEGER DEFAULT 0);
CREATE TABLE ImportAssets (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, FileName TEXT, SavedFileName TEXT, ImportDate DATETIME, ImportedBy INTEGER, RecordCount INTEGER);
CREATE TABLE EntityRegistration (ID INTEGER PRIMARY KEY, ClientId INTEGER, Guid TEXT, NIF TEXT, EntityName TEXT, ContactName TEXT, Email TEXT, Phone TEXT, Address TEXT, RegistrationDate DATETIME, EntityId INTEGER, ContactId INTEGER);
CREATE TABLE PI_Subjects (ID INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Complaints (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, SubjectId INTEGER, Name TEXT, Email TEXT, Message TEXT, ShowIn TEXT, CreatedDate DATETIME);
CREATE TABLE ServiceCommunication (ID INTEGER PRIMARY KEY, EntityId INTEGER, MailTo TEXT, Subject TEXT, Body TEXT, SentDate DATETIME, ReadStatus INTEGER DEFAULT 0);

-- PropertyInspector (PropertyInspector.17.svc.vb)
CREATE TABLE BusinessVerticals (BusinessVerticalsId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, CreatedBy INTEGER, QRScanner INTEGER DEFAULT 0, LPRScanner INTEGER DEFAULT 0,
    IsScannerEnable INTEGER DEFAULT 0, EnableFeedbackModule INTEGER DEFAULT 0, FeedbackGUIDKey TEXT, PortalLoginLink TEXT);
CREATE TABLE EnterpriseSetting (EnterpriseSettingId INTEGER PRIMARY KEY, ClientId INTEGER, DefaultLanguageId INTEGER, WebHomeScreenId INTEGER, MobileHomeScreenId INTEGER);
CREATE TABLE ClientLanguage (ClientLanguageId INTEGER PRIMARY KEY, ClientId INTEGER, LanguageId INTEGER);
CREATE TABLE ListsFilter (ListsFilterId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, UserId INTEGER, ListCode TEXT);
CREATE TABLE ListsFilterDetails (ListsFilterDetailsId INTEGER PRIMARY KEY, ListsFilterId INTEGER REFERENCES ListsFilter, ColumnName TEXT, Value TEXT);
CREATE TABLE Translation (Id INTEGER PRIMARY KEY, ClientId INTEGER DEFAULT 0, VerticalId INTEGER, LanguageId INTEGER, IsMobile INTEGER DEFAULT 0, DeviceType TEXT, ResourceKey TEXT, ResourceValue TEXT);
CREATE TABLE ImportTranslation (ImportTranslationId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, Description TEXT, UploadType INTEGER, FileName TEXT, CreatedBy INTEGER, ImportDate DATETIME);

-- PropertyInspector (PropertyInspector.4.svc.vb)
CREATE TABLE ProjectRelatorio (ProjectRelatorioId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER DEFAULT 0, ParentId INTEGER DEFAULT 0, RelatorioTemplateId INTEGER DEFAULT 0, RelatorioSubTemplateId INTEGER DEFAULT 0,
    RelatorioTypeId INTEGER DEFAULT 0, ServiceId INTEGER DEFAULT 0, ReportName TEXT, ProjectRelatorioStatusId INTEGER DEFAULT 0, EmployeeId INTEGER DEFAULT 0, TargetDate DATETIME, ActualDeliveryDate DATETIME);
CREATE TABLE ReportStatus (ReportStatusId INTEGER PRIMARY KEY, Description TEXT, TypeofReport TEXT, IsActive INTEGER DEFAULT 1);
CREATE TABLE PhotoManagement (PhotoManagementId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER, ServiceId INTEGER, AgendamentorId INTEGER, PhotoName TEXT, Description TEXT, ProjectServiceExecutionId INTEGER, ProjectServiceId INTEGER, ElementId INTEGER, ZonaId INTEGER, PhotoAttachement TEXT);
CREATE TABLE ChecklistExecutionLoging (ChecklistExecutionLogingId INTEGER PRIMARY KEY, ChecklistExecutionId INTEGER, ChecklistConfigurationId INTEGER, UserId INTEGER, OldValue TEXT, NewValue TEXT, LogDate DATETIME);

CREATE TABLE AgendamentorTimings (AgendamentorTimingsId INTEGER PRIMARY KEY, AgendamentorId INTEGER REFERENCES Schedule, TechnicoId INTEGER, ScheduleDate DATETIME, StartTime DATETIME, EndTime DATETIME, Carga NUMERIC, IsWorking INTEGER DEFAULT 1);
CREATE TABLE AgendamentorStatus (AgendamentorStatusId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE PEStatus (PEStatusId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE PEhistory (PEhistoryId INTEGER PRIMARY KEY, PEId INTEGER REFERENCES Establishment, PEStatusId INTEGER, Comment TEXT, ChangedDate DATETIME, UserId INTEGER);
CREATE TABLE DynamicControls (DynamicControlsId INTEGER PRIMARY KEY, ContainerName TEXT, ControlType TEXT, ControlName TEXT, ControlText TEXT, IsSelected INTEGER DEFAULT 1);
CREATE TABLE Classification (ClassificationId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE SubTemplateMapping (SubTemplateMappingId INTEGER PRIMARY KEY, RelatorioTemplateId INTEGER, RelatorioSubTemplateId INTEGER, ServiceId INTEGER);

-- ProInspectorJson (ProInspectorJson.svc.vb)
CREATE TABLE LoginLog (LoginLogId INTEGER PRIMARY KEY, UserName TEXT, UserId INTEGER, ClientBrowser TEXT, IpAddress TEXT, LoginDate DATETIME);
CREATE TABLE FormulaResultHeader (FormulaResultHeaderId INTEGER PRIMARY KEY, ID_PI_FormulaHeader INTEGER, ResultValue NUMERIC);
CREATE TABLE ExecDocumentPresent (ExecDocumentPresentId INTEGER PRIMARY KEY, ExecutionDetailsId INTEGER REFERENCES ChecklistExecutionDetails, DocumentsId INTEGER REFERENCES Documents, UserId INTEGER, CreatedDate DATETIME);
CREATE TABLE ExecReportTemplate (ExecReportTemplateId INTEGER PRIMARY KEY, ExecutionDetailsId INTEGER REFERENCES ChecklistExecutionDetails, ReportTemplateId INTEGER REFERENCES ReportTemplate, UserId INTEGER, CreatedDate DATETIME);

-- ProInspectorJson (ProInspectorJson.3.svc.vb)
CREATE TABLE ExecutionRecommendation (ExecutionRecommendationId INTEGER PRIMARY KEY, dbID_PI_ChecklistExecution INTEGER REFERENCES ChecklistExecution, dbID_PI_tblCorrectiveActions INTEGER REFERENCES CorrectiveActions, dbCreatorUserId INTEGER, dbCreatedDate DATETIME);
CREATE TABLE CompleteInspection (CompleteInspectionId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, TechnicianId INTEGER, TransactionId INTEGER, EntityId INTEGER, InvoiceAddressId INTEGER, TransactionCode TEXT, TransactionDesc TEXT,
    Price NUMERIC, VatPercent NUMERIC, PriceWithVat NUMERIC, PaymentMethodId INTEGER, PaymentMethodReference TEXT, DeviceUDID TEXT, IsOnlineInvoice INTEGER, InvoiceNumber TEXT, InvoiceDate DATETIME, InvoicePath TEXT, ReportPath TEXT, PublishedDate DATETIME);

-- PropertyInspector (PropertyInspector.6.svc.vb)
CREATE TABLE PIDepartment (PIDepartmentId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE Certificates (CertificatesId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, UserId INTEGER, Action TEXT, ActionDate DATETIME);
CREATE TABLE ReopenHistory (ReopenHistoryId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, UserId INTEGER, ReopenDate DATETIME);
ALTER TABLE Contacts ADD COLUMN dbIsMainContact INTEGER DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN RequestTypeId INTEGER DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN NaturezaId INTEGER DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN NewInspeccao INTEGER DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN Reinspeccao INTEGER DEFAULT 0;
ALTER TABLE DocumentsList ADD COLUMN DocumentId GUID;

-- PropertyInspector (PropertyInspector.18.svc.vb)
CREATE TABLE FileType (FileTypeId INTEGER PRIMARY KEY, Description TEXT, Headers TEXT);
CREATE TABLE KpiMapping (KpiMappingId INTEGER PRIMARY KEY, KpiId INTEGER, KpiName TEXT, FileTypeId INTEGER REFERENCES FileType);
CREATE TABLE ReportColumn (ReportColumnId INTEGER PRIMARY KEY, KpiId INTEGER, LanguageId INTEGER, ColumnName TEXT, DisplayColumnName TEXT, ColumnOrder INTEGER, IsFilter INTEGER DEFAULT 0, IsAggregator INTEGER DEFAULT 0, IsSummarize INTEGER DEFAULT 0);
CREATE TABLE Store (StoreId INTEGER PRIMARY KEY, FileTypeId INTEGER REFERENCES FileType, StoreName TEXT, ImportName TEXT);
CREATE TABLE FileProcessing (FileProcessingId INTEGER PRIMARY KEY, KpiId INTEGER, KpiName TEXT, TypeOfProcess TEXT, FileName TEXT, Status TEXT, ProcessedDate DATETIME);
CREATE TABLE UserGroup (ID INTEGER PRIMARY KEY, BusinessVerticalId INTEGER, Description TEXT);
CREATE TABLE LookupMaster (LookupMasterId INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT);
CREATE TABLE ResponseType (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, Description TEXT);
CREATE TABLE TagGroup (TagGroupId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE TagType (TagTypeId INTEGER PRIMARY KEY, Description TEXT);

-- PropertyInspector (PropertyInspector.5.svc.vb)
CREATE TABLE ReportInProgress (ReportInProgressId INTEGER PRIMARY KEY, ReportType TEXT, ReportId INTEGER UNIQUE, StartedDate DATETIME);
CREATE TABLE GerarRelatorio (GerarRelatorioId INTEGER PRIMARY KEY, ReportNumber TEXT, CheckListExecutionId INTEGER, AgendamentorId INTEGER, ProjectId INTEGER, ProjectObjectId INTEGER, ChecklistId INTEGER,
    ParentId INTEGER DEFAULT 0, Description TEXT, ReportDate DATETIME);
CREATE TABLE ShlokReportService (ShlokReportServiceId INTEGER PRIMARY KEY, GerarRelatorioId INTEGER, ProjectServiceId INTEGER);
CREATE TABLE StaticContent (StaticContentId INTEGER PRIMARY KEY, RptGenId INTEGER, Description TEXT, Content TEXT, SortOrder INTEGER);
CREATE TABLE StatusHistory (StatusHistoryId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER, ProjectServiceId INTEGER, AgendamentorId INTEGER, TechnicoId INTEGER, Status TEXT, ChangedDate DATETIME);
CREATE TABLE CorrectiveActionsGroup (CorrectiveActionsGroupId INTEGER PRIMARY KEY, PIServiceTypesId INTEGER, TechnicianId INTEGER, GroupType TEXT, Description TEXT);
CREATE TABLE BookmarkConfigurationMapping (BookmarkConfigurationMappingId INTEGER PRIMARY KEY, BookMarkId INTEGER, CheckListConfigId INTEGER);

CREATE TABLE UserEnterprise (UserEnterpriseId INTEGER PRIMARY KEY, UserId INTEGER, ClientId INTEGER, VerticalId INTEGER);
CREATE TABLE DocumentManagement (DocumentManagementId INTEGER PRIMARY KEY, DocumentId GUID UNIQUE, CheckListConfigID INTEGER, DocumentName TEXT, DocumentPath TEXT, CreatedDate DATETIME);
CREATE TABLE FormulaConfigHeader (FormulaHeaderId INTEGER PRIMARY KEY, ClientId INTEGER, Id_businessverticals INTEGER, Description TEXT, FormulaPreview TEXT, ModifiedBy INTEGER);
CREATE TABLE FormulaResults (FormulaResultsHeaderID INTEGER PRIMARY KEY, FormulaHeaderId INTEGER, ResultValue NUMERIC, UserId INTEGER, CreatedDate DATETIME);
CREATE TABLE FormulaResultsDetails (FormulaResultsDetailsId INTEGER PRIMARY KEY, FormulaResultsHeaderID INTEGER, FormulaConfigDetailsId INTEGER, Value NUMERIC);
CREATE TABLE TeamConfigurationEmployee (TeamConfigurationEmployeeId INTEGER PRIMARY KEY, LeadId INTEGER, EmployeeId INTEGER);

-- PropertyInspector (PropertyInspector.15.svc.vb)
CREATE TABLE Jobs_Completed (Jobs_CompletedId INTEGER PRIMARY KEY, ScheduleName TEXT, JobStartTime DATETIME, JobEndTime DATETIME, IsDownloaded INTEGER DEFAULT 0, DownloadedDate DATETIME);
CREATE TABLE Jobs_CompletedLog (Jobs_CompletedLogId INTEGER PRIMARY KEY, JobCompletedId INTEGER REFERENCES Jobs_Completed, ScheduleId INTEGER, ErrorMessage TEXT, LogDate DATETIME);
CREATE TABLE InspectionCommunicationLog (InspectionCommunicationLogId INTEGER PRIMARY KEY, JobCompletedId INTEGER REFERENCES Jobs_Completed, ScheduleId INTEGER, MailTo TEXT, ErrorMessage TEXT, LogDate DATETIME);
CREATE TABLE BrandModel (BrandModelId INTEGER PRIMARY KEY, AttributeType INTEGER, Code TEXT, Description TEXT, UpdatedBy INTEGER);
CREATE TABLE ClientRiskScale (ID INTEGER PRIMARY KEY, ClientID INTEGER, Description TEXT, ScaleValue INTEGER, Color TEXT);
CREATE TABLE ListSettings (ID INTEGER PRIMARY KEY, ClientID INTEGER, ListCode TEXT, ColumnName TEXT, Description TEXT, SortOrder INTEGER, IsVisible INTEGER DEFAULT 1);
CREATE TABLE ObjectClusterLog (ID INTEGER PRIMARY KEY, ClientID INTEGER, VerticalID INTEGER, EstablishmentID INTEGER REFERENCES Establishment, ClusterID INTEGER, Description TEXT, AchievedPoints NUMERIC, LogDate DATETIME, Active INTEGER DEFAULT 1);
CREATE TABLE UserEstablishment (UserEstablishmentId INTEGER PRIMARY KEY, ClientId INTEGER, UserId INTEGER REFERENCES Users, EstablishmentId INTEGER REFERENCES Establishment, AccessStatus INTEGER DEFAULT 1, UNIQUE (UserId, EstablishmentId));
CREATE TABLE ReportFormat (ReportFormatId INTEGER PRIMARY KEY, Description TEXT, FileExtension TEXT, ReportFormatCode TEXT);
CREATE TABLE ReportConfiguration (ID INTEGER PRIMARY KEY, ClientID INTEGER, Description TEXT, ProductID INTEGER, ChecklistID INTEGER, ReportFormatId INTEGER REFERENCES ReportFormat, IsDefault INTEGER DEFAULT 0);
CREATE TABLE MailType (MailTypeId INTEGER PRIMARY KEY, ParentId INTEGER DEFAULT 0, Code TEXT, Description TEXT);
CREATE TABLE PI_EmailTemplates (Id INTEGER PRIMARY KEY, ClientID INTEGER, LanguageCode TEXT, MailType INTEGER REFERENCES MailType, Description TEXT, Product INTEGER, UserGroup INTEGER, Checklist INTEGER,
    Subject TEXT, NotificationType TEXT, MailMessage TEXT, IsFileAttachment INTEGER DEFAULT 0, IsStatic INTEGER DEFAULT 0, ProductCode INTEGER, TemplateType TEXT, Body TEXT);

-- PropertyInspector (PropertyInspector.7.svc.vb)
CREATE TABLE CompanyUsers (CompanyUsersId INTEGER PRIMARY KEY, EmployeeId INTEGER, ClientbasicsId INTEGER, CreatedUserId INTEGER);
CREATE TABLE ProductEntity (ProductEntityId INTEGER PRIMARY KEY, ProductId INTEGER, EntityTypeId INTEGER REFERENCES EntityType, IsMandatory INTEGER DEFAULT 0);
CREATE TABLE ProductSettings (ProductSettingsId INTEGER PRIMARY KEY, ClientId INTEGER, ProductId INTEGER, Fee NUMERIC, VatPercent NUMERIC, NifValidation INTEGER DEFAULT 0, ValidityMonths INTEGER);
CREATE TABLE Location (ID INTEGER PRIMARY KEY, ClientId INTEGER, PostalCodeId INTEGER, Description TEXT, Address TEXT);
CREATE TABLE ObjectCategory (ID INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ObjectSubCategory (ID INTEGER PRIMARY KEY, ID_ObjectCategory INTEGER REFERENCES ObjectCategory, Description TEXT);

-- PropertyInspector (PropertyInspector.8.svc.vb)
CREATE TABLE Rig (ID INTEGER PRIMARY KEY, ID_LocationMaster INTEGER, Description TEXT);
CREATE TABLE Region (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT);
CREATE TABLE Cluster (ID INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ClusterRendas (ID INTEGER PRIMARY KEY, ClusterId INTEGER REFERENCES Cluster, Description TEXT, Renda NUMERIC);
CREATE TABLE ObjectGroup (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT);
CREATE TABLE ObjectGroupAttributes (ID INTEGER PRIMARY KEY, ObjectGroupId INTEGER REFERENCES ObjectGroup, ObjectAttributeId INTEGER DEFAULT 0, ObjectTypeId INTEGER DEFAULT 0, Description TEXT);
ALTER TABLE Country ADD COLUMN ClientId INTEGER;
ALTER TABLE Designation ADD COLUMN ClientId INTEGER;
ALTER TABLE Designation ADD COLUMN ShowIn TEXT;
ALTER TABLE QuarterlyObjectiveImport ADD COLUMN Year TEXT;
ALTER TABLE QuarterlyObjectiveImport ADD COLUMN Quarter TEXT;
ALTER TABLE QuarterlyObjectiveImport ADD COLUMN QuarterValue INTEGER;

-- PropertyInspector (PropertyInspector.9.svc.vb)
ALTER TABLE Natureza ADD COLUMN ClientId INTEGER;
ALTER TABLE GasType ADD COLUMN ClientId INTEGER;
ALTER TABLE RequestType ADD COLUMN ClientId INTEGER;
ALTER TABLE Scale ADD COLUMN ClientId INTEGER;
CREATE TABLE DocumentPresent (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT);
CREATE TABLE ChecklistConfigDocumentPresent (ID INTEGER PRIMARY KEY, ID_PI_ChecklistConfiguration INTEGER, DocumentPresentId INTEGER REFERENCES DocumentPresent);
CREATE TABLE ChecklistConfigReportTemplate (ID INTEGER PRIMARY KEY, ID_PI_ChecklistConfiguration INTEGER, ReportTemplateId INTEGER REFERENCES ReportTemplate);
CREATE TABLE RepeatQuestionsGroup (ID INTEGER PRIMARY KEY, Description TEXT);
ALTER TABLE CheckListConfig ADD COLUMN Type TEXT;
ALTER TABLE CheckListConfig ADD COLUMN KPICode INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN RepeatLevel INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN RepeatLevelTrans TEXT;
ALTER TABLE CheckListConfig ADD COLUMN CreatedBy INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN UpdatedBy INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN Formula TEXT;
ALTER TABLE CheckListConfig ADD COLUMN MoveToId INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN AnswerTypeID INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN IsFreeText INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN ScaleID INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN IsTerminate INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN FreeTextType TEXT;
ALTER TABLE CheckListConfig ADD COLUMN ItemListDescription TEXT;
ALTER TABLE CheckListConfig ADD COLUMN ArticlesType INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN DefaultDesc TEXT;
ALTER TABLE CheckListConfig ADD COLUMN AlternateText TEXT;
ALTER TABLE CheckListConfig ADD COLUMN ListDataTypeText TEXT;
ALTER TABLE CheckListConfig ADD COLUMN IsRiskFactorRequired INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN IsDynamicFieldMapping INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN CascadeMasterID INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN Dict TEXT;
ALTER TABLE CheckListConfig ADD COLUMN IsMultiLineExists INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN ID_PI_PassCutoffConfiguration INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN IsForceTask INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN IsForceAttachment INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN CorrectiveActions TEXT;
ALTER TABLE CheckListConfig ADD COLUMN IsUploadDocuments INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN UploadDocumentTo TEXT;
ALTER TABLE CheckListConfig ADD COLUMN ConsentData TEXT;
ALTER TABLE CheckListConfig ADD COLUMN ID_InternalTable INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN ForceTaskType TEXT;
ALTER TABLE CheckListConfig ADD COLUMN MinValue INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN MaxValue INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN Interval NUMERIC;
ALTER TABLE CheckListConfig ADD COLUMN IsForceComments INTEGER;
ALTER TABLE CheckListConfig ADD COLUMN CopyResponse INTEGER;

-- ProInspectorJson (ProInspectorJson.8.svc.vb)
CREATE TABLE TaskWorkflowExecution (TaskWorkflowExecutionId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, TaskTypeId INTEGER, ProductId INTEGER DEFAULT 0, EntityId INTEGER DEFAULT 0, ScheduleId INTEGER DEFAULT 0, WorkflowId INTEGER, Description TEXT);
CREATE TABLE TaskWorkflowExecutionDetails (TaskWorkflowExecutionDetailsId INTEGER PRIMARY KEY, TaskWorkflowExecutionId INTEGER REFERENCES TaskWorkflowExecution, WorkflowActivityId INTEGER, TaskId INTEGER, UserId INTEGER, IsDefault INTEGER DEFAULT 0, ActivityName TEXT, Status TEXT);
CREATE TABLE Transfers (TransfersId INTEGER PRIMARY KEY, EstablishmentId INTEGER REFERENCES Establishment, FromLocation TEXT, ToLocation TEXT, TransferDate DATETIME, Latitude TEXT, Longitude TEXT, UserId INTEGER);

-- ProInspectorJson (ProInspectorJson.9.svc.vb)
CREATE TABLE AssetCategory (AssetCategoryId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, EntityId INTEGER, Description TEXT, UserId INTEGER);
CREATE TABLE AssetMaster (AssetMasterId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, EntityId INTEGER, AssetCategoryId INTEGER REFERENCES AssetCategory, BrandId INTEGER, ContractAssetsId INTEGER REFERENCES ContractAssets, Description TEXT, SerialNumber TEXT, UserId INTEGER);
CREATE TABLE InspectionAssets (InspectionAssetsId INTEGER PRIMARY KEY, ScheduleId INTEGER REFERENCES Schedule, AssetId INTEGER, ClientId INTEGER, UserId INTEGER, Status TEXT, CompletedDate DATETIME);
CREATE TABLE PTCardDetails (PTCardDetailsId INTEGER PRIMARY KEY, DeviceID TEXT, CardNumber TEXT, CardHolderName TEXT, ExpiryDate TEXT);
CREATE TABLE AddressDetails (AddressDetailsId INTEGER PRIMARY KEY, DeviceID TEXT UNIQUE, Pin TEXT, SavedDate DATETIME);

-- PropertyInspector (PropertyInspector.10.svc.vb)
ALTER TABLE EntityType ADD COLUMN ClientId INTEGER;
CREATE TABLE ContractType (ContractTypeId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, Description TEXT);
CREATE TABLE Seals (SealsId INTEGER PRIMARY KEY, SealNumber TEXT, Description TEXT);
ALTER TABLE Users ADD COLUMN IsActive INTEGER NOT NULL DEFAULT 1;
CREATE TABLE UserRoles (UserRolesId INTEGER PRIMARY KEY, UserId INTEGER REFERENCES Users, RoleId INTEGER);
CREATE TABLE UserSettings (UserSettingsId INTEGER PRIMARY KEY, UserId INTEGER REFERENCES Users, ProductId INTEGER, ChecklistId INTEGER);
ALTER TABLE EmployeeRegions ADD COLUMN DesignationId INTEGER;
ALTER TABLE ExternalUser ADD COLUMN EstablishmentId INTEGER;
ALTER TABLE ExternalUser ADD COLUMN ContactId INTEGER;

-- PropertyInspector (PropertyInspector.11.svc.vb)
ALTER TABLE Users ADD COLUMN IsAccessAllEntities INTEGER NOT NULL DEFAULT 0;
ALTER TABLE Users ADD COLUMN IsAccessAllEstablishment INTEGER NOT NULL DEFAULT 0;
CREATE TABLE UserEntity (UserEntityId INTEGER PRIMARY KEY, UserId INTEGER REFERENCES Users, EntityId INTEGER REFERENCES Entity, CreatedBy INTEGER, UNIQUE (UserId, EntityId));
CREATE TABLE DynamicLookup (DynamicLookupId INTEGER PRIMARY KEY, ClientId INTEGER, LookupTypeId INTEGER, Description TEXT);
CREATE TABLE CommissionPlan (CommissionPlanId INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, Year INTEGER, Quarter TEXT, Description TEXT);
CREATE TABLE ICarCompanyInfo (ICarCompanyInfoId INTEGER PRIMARY KEY, ClientId INTEGER UNIQUE, CompanyId TEXT, CompanyName TEXT, WorkshopId TEXT, WorkshopName TEXT, SectionWorkshopId TEXT);
CREATE TABLE BrandAssociate (BrandAssociateId INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT, UserId INTEGER);
CREATE TABLE PIResultDescription (PIResultDescriptionId INTEGER PRIMARY KEY, ProductId INTEGER, Description TEXT);
CREATE TABLE ProductChecklistGroup (ProductChecklistGroupId INTEGER PRIMARY KEY, ProductId INTEGER, Description TEXT, SortOrder INTEGER);

-- PropertyInspector (PropertyInspector.12.svc.vb)
CREATE TABLE GroupInspectionResult (GroupInspectionResultId INTEGER PRIMARY KEY, ProductId INTEGER, Description TEXT, MinimumScore NUMERIC, MaximumScore NUMERIC);
CREATE TABLE BudgetPlans (ID_PI_BudgetPlan INTEGER PRIMARY KEY, CommissionPlan TEXT, Year INTEGER, Month INTEGER, Quarter TEXT, Amount NUMERIC, ERPIntegrated INTEGER DEFAULT 0, ExportedFileName TEXT);
CREATE TABLE BudgetPlanValues (BudgetPlanValuesId INTEGER PRIMARY KEY, ID_PI_BudgetPlan INTEGER REFERENCES BudgetPlans, UserId INTEGER, Value NUMERIC);
CREATE TABLE CascadingDropdownMaster (ID INTEGER PRIMARY KEY, Description TEXT, NumberOfLevels INTEGER);
CREATE TABLE CascadingLevelDetails (ID INTEGER PRIMARY KEY, CascadingMasterID INTEGER, LevelID INTEGER, LevelName TEXT);
ALTER TABLE ExternalUser ADD COLUMN PasswordChangedDate DATETIME;
ALTER TABLE Users ADD COLUMN PasswordChangedDate DATETIME;
ALTER TABLE Lookup ADD COLUMN ParentId INTEGER DEFAULT 0;
ALTER TABLE Lookup ADD COLUMN ParentId1 INTEGER DEFAULT 0;
-- Users' ERP ids, single sign-on, inspections on hold, checklist brands and models, critical combinations, configuration parameters, pass cut-offs
ALTER TABLE Users ADD COLUMN ErpUserId INTEGER;
ALTER TABLE Client ADD COLUMN dbEnableSSO INTEGER DEFAULT 0;
ALTER TABLE Schedule ADD COLUMN OnHold INTEGER NOT NULL DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN BrandId INTEGER NOT NULL DEFAULT 0;
ALTER TABLE ChecklistManagement ADD COLUMN ModelId INTEGER NOT NULL DEFAULT 0;
CREATE TABLE CED_CriticalCombination (CED_CriticalCombinationId INTEGER PRIMARY KEY, TechnicianId INTEGER, ChecklistExecutionId INTEGER REFERENCES ChecklistExecution, ChecklistExecutionDetId INTEGER, PassCutoffConfigurationId INTEGER, CorrectiveActionsGroupId INTEGER, CorrectiveActionId INTEGER);
CREATE TABLE ConfigurationParameters (ConfigurationParametersId INTEGER PRIMARY KEY, ClientId INTEGER, ProductId INTEGER NOT NULL DEFAULT 0, ChecklistId INTEGER NOT NULL DEFAULT 0, IsSignatureRequired INTEGER DEFAULT 0, IsPhotoRequired INTEGER DEFAULT 0, IsOfflineAllowed INTEGER DEFAULT 0);
CREATE TABLE PassCutoffConfigurationDetails (PassCutoffConfigurationDetailsId INTEGER PRIMARY KEY, PassCutoffConfigurationId INTEGER REFERENCES PassCutoffConfiguration, ChecklistConfigId INTEGER, ResultTypeId INTEGER, CorrectiveActionsGroupId INTEGER, Description TEXT);
-- Dynamic attribute settings, active lookups, task workflow statuses, internal tables, mobile menus
ALTER TABLE DynamicAttributeConfig ADD COLUMN ATT_PRESENT_BO INTEGER DEFAULT 1;
ALTER TABLE DynamicAttributeConfig ADD COLUMN ColumnType INTEGER DEFAULT 0;
ALTER TABLE DynamicAttributeConfig ADD COLUMN AttributesFamilyId INTEGER DEFAULT 0;
ALTER TABLE DynamicAttributeConfig ADD COLUMN ObjectGroupId INTEGER DEFAULT 0;
ALTER TABLE DynamicAttributeConfig ADD COLUMN IsMassUpdate INTEGER DEFAULT 0;
ALTER TABLE DynamicAttributeConfig ADD COLUMN TaskTypeId INTEGER DEFAULT 0;
ALTER TABLE DynamicAttributeConfig ADD COLUMN ProductId INTEGER DEFAULT 0;
ALTER TABLE ListSettings ADD COLUMN AttributesFamilyId INTEGER DEFAULT 0;
ALTER TABLE Lookup ADD COLUMN IsActive INTEGER DEFAULT 1;
CREATE TABLE TaskWorkFlowDetailsAttributesStatus (ID INTEGER PRIMARY KEY, TaskWorkFlowDetailsId INTEGER, StatusId INTEGER, TaskId INTEGER DEFAULT 0, UserId INTEGER DEFAULT 0, AttributeName TEXT, IsVisible INTEGER DEFAULT 1, IsEditable INTEGER DEFAULT 1, IsMandatory INTEGER DEFAULT 0);
CREATE TABLE InternalTables (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, ParentId INTEGER DEFAULT 0, Code TEXT, Description TEXT);
CREATE TABLE MobileDynamicMenus (MobileDynamicMenusId INTEGER PRIMARY KEY, BusinessVerticalsId INTEGER, UIType TEXT, EntityId INTEGER DEFAULT 0, UserId INTEGER DEFAULT 0, MenuCode TEXT, Description TEXT, SortOrder INTEGER);
-- Workflows (BPM): definitions, activities, comments, reviews
CREATE TABLE BPMDefinition (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT);
CREATE TABLE BPMDefinitionActivity (ID INTEGER PRIMARY KEY, BPMDefinitionId INTEGER REFERENCES BPMDefinition, ActivityName TEXT, SortOrder INTEGER, UserId INTEGER, ChecklistId INTEGER, IsAudit INTEGER DEFAULT 0);
ALTER TABLE BPMActivity ADD COLUMN ProjectId INTEGER;
ALTER TABLE BPMActivity ADD COLUMN ActivityName TEXT;
ALTER TABLE BPMActivity ADD COLUMN UserId INTEGER;
ALTER TABLE BPMActivity ADD COLUMN ChecklistId INTEGER;
ALTER TABLE BPMActivity ADD COLUMN SortOrder INTEGER;
ALTER TABLE BPMActivity ADD COLUMN IsAudit INTEGER DEFAULT 0;
CREATE TABLE BPMActivityComments (ID INTEGER PRIMARY KEY, ActivityId INTEGER REFERENCES BPMActivity, UserId INTEGER, StatusCode TEXT, Comments TEXT, CreatedDate DATETIME);
CREATE TABLE ReviewAll (ID INTEGER PRIMARY KEY, ReviewAllActivityId INTEGER, ActivityId INTEGER, UserId INTEGER, CreatedDate DATETIME, UNIQUE (ReviewAllActivityId, ActivityId));
ALTER TABLE Schedule ADD COLUMN ActivityId INTEGER;
ALTER TABLE Schedule ADD COLUMN Description TEXT;
ALTER TABLE Schedule ADD COLUMN Longitude_X TEXT;
ALTER TABLE Schedule ADD COLUMN Lattitude_Y TEXT;
ALTER TABLE Device ADD COLUMN DeviceToken TEXT;
-- User registration, bills of materials, project publishing and cancelling, activity layouts
CREATE TABLE UserRegistration (ID INTEGER PRIMARY KEY, FullName TEXT, CompanyName TEXT, Email TEXT, MobileNumber TEXT, Password TEXT, UniqueGuid TEXT, IsVerified INTEGER DEFAULT 0, RegistrationDate DATETIME);
CREATE TABLE ChecklistExecutionDetailsBOM (Id INTEGER PRIMARY KEY, ScheduleId INTEGER, ChecklistExecutionId INTEGER, BPMExecutionId INTEGER, ItemCode TEXT, Description TEXT, Quantity NUMERIC, Unit TEXT, UserId INTEGER);
CREATE TABLE PI_ProjectPublishStatusLog (ID INTEGER PRIMARY KEY, ProjectId INTEGER, Status TEXT, Comments TEXT, UserId INTEGER, CreatedDate DATETIME);
ALTER TABLE Users ADD COLUMN CompanyName TEXT;
ALTER TABLE Entity ADD COLUMN PublishStatus TEXT;
ALTER TABLE Entity ADD COLUMN CancelReason TEXT;
ALTER TABLE Entity ADD COLUMN CancelledBy INTEGER;
ALTER TABLE Entity ADD COLUMN CancelledDate DATETIME;
ALTER TABLE BPMActivity ADD COLUMN LayoutImage TEXT;
ALTER TABLE BPMActivity ADD COLUMN OutputLayoutImage TEXT;
ALTER TABLE BPMActivity ADD COLUMN ParentExecutionId INTEGER DEFAULT 0;
ALTER TABLE BPMActivity ADD COLUMN BOMFile TEXT;
-- Ad hoc executions and their images, object locations
CREATE TABLE AdHocStatus (AdHocStatusId INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE AdHocExecution (dbID INTEGER PRIMARY KEY, dbID_CH_tblAgendamentor INTEGER REFERENCES Schedule, dbID_PI_AdHocStatus INTEGER, dbDescription TEXT, dbCreatedUserId INTEGER, dbCreatedDate DATETIME, dbModifiedUserId INTEGER, dbModifiedDate DATETIME);
CREATE TABLE AdHocExeImages (dbID INTEGER PRIMARY KEY, dbID_PI_AdHocExecution INTEGER REFERENCES AdHocExecution, dbFileBytes BLOB, dbCreatedUserId INTEGER, dbModifiedUserId INTEGER);
ALTER TABLE Establishment ADD COLUMN Lattitude NUMERIC;
ALTER TABLE Establishment ADD COLUMN Longitude NUMERIC;
-- Inspection log, inspection entities, payments, default services
CREATE TABLE InspectionLog (InspectionLogId INTEGER PRIMARY KEY, ProjectId INTEGER, ProjectObjectId INTEGER, ScheduleId INTEGER, IsErp INTEGER, CaptureLog TEXT, LogDate DATETIME);
CREATE TABLE EntidadesInspection (EntidadesInspectionId INTEGER PRIMARY KEY, ProjectId INTEGER, EntityId INTEGER REFERENCES Entity, EntityTypeId INTEGER);
ALTER TABLE Transactions ADD COLUMN PaymentId INTEGER;
ALTER TABLE Transactions ADD COLUMN PaymentType TEXT;
ALTER TABLE Transactions ADD COLUMN UpdatedBy INTEGER;
ALTER TABLE PIServiceTypes ADD COLUMN IsDefault INTEGER DEFAULT 0;
-- Contracts, asset seals, batches, document ids, section workshops, object entities
CREATE TABLE Contracts (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, EntityId INTEGER, ContractTypeId INTEGER, ContractStatusId INTEGER, ContractNumber TEXT, Description TEXT, Email TEXT, StartDate DATETIME, ExpiryDate DATETIME, ServiceDate DATETIME, BrandId INTEGER, UserId INTEGER);
ALTER TABLE ContractAssets ADD COLUMN ContractId INTEGER REFERENCES Contracts;
ALTER TABLE ContractAssets ADD COLUMN AssetMasterId INTEGER REFERENCES AssetMaster;
CREATE TABLE AssetSeals (ID INTEGER PRIMARY KEY, AssetMasterId INTEGER REFERENCES AssetMaster, SealsId INTEGER REFERENCES Seals, ApplyDate DATETIME);
CREATE TABLE BMConfiguration (BMConfigurationId INTEGER PRIMARY KEY, BatchPrefix TEXT, BatchSize INTEGER, ValidityDays INTEGER);
ALTER TABLE Documents ADD COLUMN DocumentGuid TEXT;
ALTER TABLE DocNoManager ADD COLUMN ClientId INTEGER;
CREATE TABLE SectionWorkshop (SectionWorkshopId INTEGER PRIMARY KEY, EmployeeId INTEGER, ClientAddressId INTEGER, SectionValue TEXT, SectionDescription TEXT);
CREATE TABLE ObjectAssociatedEntities (Id INTEGER PRIMARY KEY, EstablishmentId INTEGER REFERENCES Establishment, EntityId INTEGER REFERENCES Entity, StartDate DATETIME, EndDate DATETIME);
-- Scheduled jobs, transparency data, periodic inspections, change log, consents, hierarchy, APIs, notifications, admin templates, charts
CREATE TABLE Jobs_Schedule (Jobs_ScheduleId INTEGER PRIMARY KEY, ScheduleName TEXT, StartDate DATETIME, EndDate DATETIME, StartTime DATETIME, CommunicationType TEXT, Frequency TEXT, IsActive INTEGER DEFAULT 1);
ALTER TABLE Jobs_Completed ADD COLUMN JobType INTEGER;
ALTER TABLE Jobs_Completed ADD COLUMN IsScheduled INTEGER DEFAULT 0;
CREATE TABLE InspectionCommunication (InspectionCommunicationId INTEGER PRIMARY KEY, JobCompletedId INTEGER REFERENCES Jobs_Completed, ScheduleId INTEGER REFERENCES Schedule, MailTypeId INTEGER, MailTo TEXT, CommunicationDate DATETIME);
CREATE TABLE TransparencyData (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT, Value TEXT, CreatedDate DATETIME);
CREATE TABLE PeriodicInspection (PeriodicInspectionId INTEGER PRIMARY KEY, ClientId INTEGER, EstablishmentId INTEGER REFERENCES Establishment, ChecklistId INTEGER, IntervalMonths INTEGER, NextDate DATETIME, UserId INTEGER);
CREATE TABLE ChangeLog (ID INTEGER PRIMARY KEY, ClientId INTEGER, TableName TEXT, RecordId INTEGER, Description TEXT, UserId INTEGER, ChangedDate DATETIME);
CREATE TABLE ConsentData (ID INTEGER PRIMARY KEY, ObjectId INTEGER REFERENCES Establishment, ContactName TEXT, Email TEXT, Consent INTEGER, ConsentDate DATETIME);
CREATE TABLE OrgHierarchy (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, LanguageId INTEGER, BusinessVerticalId INTEGER, ParentId INTEGER DEFAULT 0, OrgCode TEXT, OrgName TEXT);
ALTER TABLE Entity ADD COLUMN OrgHierarchyId INTEGER DEFAULT 0;
CREATE TABLE EnterpriseAPI (ID INTEGER PRIMARY KEY, ClientId INTEGER, APIName TEXT, APIUrl TEXT, APIKey TEXT);
CREATE TABLE NotificationDefinition (ID INTEGER PRIMARY KEY, ClientId INTEGER, VerticalId INTEGER, NotificationCode TEXT, NotificationName TEXT);
CREATE TABLE AdminTemplate (ID INTEGER PRIMARY KEY, ModuleId INTEGER, ModuleName TEXT, Html TEXT, GroupReportsType TEXT);
CREATE TABLE ChartCategory (ChartCategoryId INTEGER PRIMARY KEY, ChartId TEXT UNIQUE, Width INTEGER, XPos INTEGER, YPos INTEGER);
CREATE TABLE EscalationWorkFlow (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT, EscalationDays INTEGER);
CREATE TABLE TaskWorkFlow (ID INTEGER PRIMARY KEY, ClientId INTEGER, Description TEXT, AnswerId INTEGER, TaskTypeId INTEGER);
CREATE TABLE ImmediateSupervisors (ID INTEGER PRIMARY KEY, ClientId INTEGER, ID_PI_Entity INTEGER REFERENCES Entity, UserId INTEGER REFERENCES Users, ImmediateSupervisorId INTEGER REFERENCES Users);
ALTER TABLE PI_CheckListAdditonalSignature ADD COLUMN ServiceTypeId INTEGER;
ALTER TABLE PI_CheckListAdditonalSignature ADD COLUMN Code TEXT;
ALTER TABLE PI_CheckListAdditonalSignature ADD COLUMN Description TEXT;
