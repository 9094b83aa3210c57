Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.ServiceModel.Activation
Imports CH.Business
Imports CH.Business.ExceptionContainer
Imports PI.Business
Imports PI.Entity
Imports PI.Data
Imports PI.Utilities
Imports PI.EscalationBusiness
Imports PI.Common
Imports PI.Feedback.Business
Imports System.Drawing
Imports System.Drawing.Imaging
Imports CH.ServiceContract
Imports PI.WordReport
Imports Newtonsoft.Json
Imports PI.Data.BaseData
Imports TaskManager
Imports System.Web
Imports System.Web.UI
Imports System.Drawing.Graphics
Imports PI.Formula
Imports PI.Report
Imports ACTReport
Imports PI.TranslationLayer
Imports PI.Film
Imports PI.Business.MyProj
Partial Public Class ProInspectorJson
    Implements IProInspectorJson
    ''' <summary>
    ''' Pick Lookup values from Pi_attributeLookup table
    ''' </summary>
    ''' <returns>List of reportformatID and ReportformatCode</returns>
    Public Function GetReportFormats() As List(Of BLReportFormat) Implements IProInspectorJson.GetReportFormats
        If IsValidateUserWithToken() Then
            Dim lstReportFormats As New List(Of BLReportFormat)
            lstReportFormats = BLReportFormat.GetReportFormats()
            Return lstReportFormats
        Else
            Throw PIException("Authentication Failed", "GetReportFormats")
        End If
    End Function
     
    ''' <summary>
    ''' This method returns the List Of CH.Business.LookupData
    ''' </summary>
    ''' <param name="intProductID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetReportTemplates(ByVal intProductID As Integer) As List(Of LookupData) Implements IProInspectorJson.GetReportTemplates
        If IsValidateUserWithToken() Then
            Return New BLRelatorioTemplate().GetReportTemplates(intProductID, 0)
        Else
            Throw PIException("Authentication Failed", "GetReportTemplates")
        End If
    End Function

    Public Function GetReportTemplatesByScheduleID(ByVal scheduleID As Long) As List(Of LookupData) Implements IProInspectorJson.GetReportTemplatesByScheduleID
        If IsValidateUserWithToken() Then
            Return New BLRelatorioTemplate().GetReportTemplatesByScheduleID(scheduleID)
        Else
            Throw PIException("Authentication Failed", "GetReportTemplatesByScheduleID")
        End If
    End Function
    ''' <summary>
    ''' Extract Report templateVersions
    ''' </summary>
    ''' <param name="ReportTemplateId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTemplateVersions(ByVal ReportTemplateId As Integer) As List(Of LookupData) Implements IProInspectorJson.GetTemplateVersions
        If IsValidateUserWithToken() Then
            Return New BLRelatorioTemplateVersion().GetTemplateVersions(ReportTemplateId)
        Else
            Throw PIException("Authentication Failed", "GetTemplateVersions")
        End If
    End Function
    ''' <summary>
    ''' Generate the Certificate
    ''' </summary>
    ''' <param name="technicoId"></param>
    ''' <param name="pScheduleID"></param>
    ''' <param name="pExecutionid"></param>
    ''' <param name="strurl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GenerateSPFTCertificate(ByVal technicoId As Integer, ByVal pScheduleID As Integer, ByVal pExecutionid As Integer, ByRef strurl As String) As Boolean Implements IProInspectorJson.GenerateSPFTCertificate
        Try
            If IsValidateUserWithToken() Then
                Return New BLProcessosInspection().GenerateSPFTCertificate(pScheduleID, pExecutionid, technicoId, strurl)
            Else
                Throw PIException("Authentication Failed", "IsValidateUserWithToken")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GenerateSPFTCertificate")
        End Try
    End Function
    ''' <summary>
    ''' Deleting a Established, Object or Entity.
    ''' </summary>
    ''' <param name="clientId">client model id</param>
    ''' <param name="languageId">model client attribute's Language id</param>
    ''' <param name="verticalId">model client attribute's language vertical id</param>
    ''' <param name="userId">logined user id</param>
    ''' <param name="Level">An 'int' which indicates level of deletion of record</param>
    ''' <param name="ID">An 'int' which indicates id for object deletion</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal Level As Integer, ByVal ID As Integer, ByVal parentId As Integer, Optional ByVal attributesFamilyId As Long = 0) As Boolean Implements IProInspectorJson.Delete
        Try
            If IsValidateUserWithToken() Then
                Return New BLDelete().Delete(clientId, verticalId, languageId, userId, Level, ID, parentId, attributesFamilyId)
            Else
                Throw PIException("Authentication Failed", "Delete")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "Delete")
        End Try
    End Function
    'Asset Bulk Update
    ''' <summary>
    ''' Method to get Objects by Ids
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="UserID"></param>
    ''' <param name="attFamily"></param>
    ''' <param name="IDs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBulkObjectbyIds(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Long, ByVal UserID As Integer, ByVal attFamily As Integer, ByVal IDs() As Long) As List(Of Dictionary(Of String, Object)) Implements IProInspectorJson.GetBulkObjectbyIds
        Try
            If IsValidateUserWithToken() Then
                Return New BLObject().GetBulkObjectbyIds(clientId, languageId, verticalId, UserID, CType(attFamily, AttributeFamily), IDs)
            Else
                Throw PIException("Authentication Failed", "GetBulkObjectbyIds")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetBulkObjectbyIds")
        End Try
    End Function

    Public Function GetBulkProjectbyIds(ByVal UserId As Integer, ByVal IDs() As Integer) As List(Of ProjectBasics) Implements IProInspectorJson.GetBulkProjectbyIds
        Try
            If IsValidateUserWithToken() Then
                Return New BLProjectBasics().GetBulkProjectbyIds(UserId, IDs)
            Else
                Throw PIException("Authentication Failed", "GetBulkProjectbyIds")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetBulkProjectbyIds")
        End Try
    End Function
    ''' <summary>
    ''' this function used for search entity id in non_model tables.
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId">logined user id</param>
    ''' <param name="filtercondition">filter condition given by user</param>
    ''' <param name="pagesize">grid data count page wise</param>
    ''' <param name="pageindex">grid current page index</param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCustomEntityLookupPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal filtercondition As String, ByVal pagesize As Integer, ByVal pageindex As Integer, ByRef recordCount As Long) As List(Of EntityLookup) Implements IProInspectorJson.GetCustomEntityLookupPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLADOConnection().GetCustomEntityLookupPaging(clientId, languageId, verticalId, userId, filtercondition, pagesize, pageindex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetCustomEntityLookupPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetCustomEntityLookupPaging")
        End Try
    End Function
    ''' <summary>
    ''' this function used for search objects without project data in non_model tables
    ''' </summary>
    ''' <param name="clientId">client model id</param>
    ''' <param name="languageId">model client attribute's Language id</param>
    ''' <param name="verticalId">model client attribute's language vertical id</param>
    ''' <param name="userId">logined user id</param>
    ''' <param name="filtercondition">filter condition given by user</param>
    ''' <param name="pagesize">grid data count page wise</param>
    ''' <param name="pageindex">grid current page index</param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCustomObjectLookupPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal entityId As Integer, ByVal projectId As Integer, ByVal filtercondition As String, ByVal pagesize As Integer, ByVal pageindex As Integer, ByRef recordCount As Long) As List(Of ObjectLookup) Implements IProInspectorJson.GetCustomObjectLookupPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLADOConnection().GetCustomObjectLookupPaging(clientId, languageId, verticalId, userId, entityId, projectId, filtercondition, pagesize, pageindex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetCustomObjectLookupPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetCustomObjectLookupPaging")
        End Try
    End Function
    ''' <summary>
    ''' this function used for search all checklist in non_model tables.
    ''' </summary>
    ''' <param name="clientId">client model id</param>
    ''' <param name="languageId">model client attribute's Language id</param>
    ''' <param name="verticalId">model client attribute's language vertical id</param>
    ''' <param name="userId">logined user id</param>
    ''' <param name="parentId">filtered parent id</param>
    ''' <param name="isIncludeTemplate">boolean condition true or false</param>
    ''' <param name="objectId">object id</param>
    ''' <returns>search answer</returns>
    ''' <remarks></remarks>
    Public Function GetAllCustomChecklist(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Integer, ByVal isIncludeTemplate As Short, ByVal objectId As Long) As List(Of Checklist) Implements IProInspectorJson.GetAllCustomChecklist
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllCustomChecklist(clientId, languageId, verticalId, userId, parentId, isIncludeTemplate, objectId)

            Else
                Throw PIException("Authentication Failed", "GetAllCustomChecklist")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllCustomChecklist")
        End Try
    End Function
    ''' <summary>
    ''' This function used for extract parent object using sub object id
    ''' </summary>
    ''' <param name="clientId">client model id</param>
    ''' <param name="languageId">model client attribute's Language id</param>
    ''' <param name="verticalId">model client attribute's language vertical id</param>
    ''' <param name="userId">logined user id</param>
    ''' <param name="parentId">filtered parent id</param>
    ''' <returns>parent Object</returns>
    ''' <remarks></remarks>
    Public Function GetParentObjectBySubObject(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Integer) As List(Of Establishment) Implements IProInspectorJson.GetParentObjectBySubObject
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetParentObjectBySubObject(clientId, languageId, verticalId, userId, parentId)

            Else
                Throw PIException("Authentication Failed", "GetParentObjectBySubObject")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetParentObjectBySubObject")
        End Try
    End Function
    ''' <summary>
    ''' Getting objects Checklist
    ''' </summary>
    ''' <param name="userId">logined user id</param>
    ''' <param name="clientId">client model id</param>
    ''' <param name="verticalId">vertical id</param>
    ''' <param name="ProjectId">project id</param>
    ''' <returns>List of Checklist</returns>
    ''' <remarks></remarks>
    Public Function GetProjectObjectsChecklists(ByVal userId As Integer, ByVal clientId As Integer, ByVal verticalId As Integer, ByVal ProjectId As Long) As List(Of Checklist) Implements IProInspectorJson.GetProjectObjectsChecklists
        Try
            If IsValidateUserWithToken() Then
                Return New BLCheckList().GetProjectObjectsChecklists(userId, clientId, verticalId, ProjectId)

            Else
                Throw PIException("Authentication Failed", "GetAllCustomChecklist")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetProjectObjectsChecklists")
        End Try
    End Function
    ''' <summary>
    ''' Method to get Asset
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="scheduleId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInspectionAssets(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal scheduleId As Integer) As List(Of InspectionAssets) Implements IProInspectorJson.GetInspectionAssets
        Try
            If IsValidateUserWithToken() Then
                Return New BLInspectionAssets().GetInspectionAssetsbyScheduleId(clientId, languageId, verticalId, userId, scheduleId)
            Else
                Throw PIException("Authentication Failed", "GetInspectionAssets")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetInspectionAssets")
        End Try
    End Function
    ''' <summary>
    ''' Method to get AssetCategoryEntities by paging
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="filterCondition"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAssetCategoryEntitiesPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Long, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategoryEntities) Implements IProInspectorJson.GetAllAssetCategoryEntitiesPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllAssetCategoryEntitiesPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetAllAssetCategoryEntitiesPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllAssetCategoryEntitiesPaging")
        End Try
    End Function
    ''' <summary>
    ''' Method to get AssetCategory by paging
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="filterCondition"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAssetCategoryContractsPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Long, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetCategory) Implements IProInspectorJson.GetAllAssetCategoryContractsPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllAssetCategoryContractsPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetAllAssetCategoryContractsPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllAssetCategoryContractsPaging")
        End Try
    End Function
    ''' <summary>
    ''' Method to get AssetBrand by paging
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="filterCondition"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAssetBrandContractsPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Long, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of Brand) Implements IProInspectorJson.GetAllAssetBrandContractsPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllAssetBrandContractsPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetAllAssetBrandContractsPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllAssetBrandContractsPaging")
        End Try
    End Function
    ''' <summary>
    ''' Method to get AssetType by paging
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="filterCondition"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllAssetMasterPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Long, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of AssetMaster) Implements IProInspectorJson.GetAllAssetMasterPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllAssetMasterPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetAllAssetMasterPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllAssetMasterPaging")
        End Try
    End Function
    ''' <summary>
    ''' Method to get ContractAssets by paging
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="filterCondition"></param>
    ''' <param name="pageSize"></param>
    ''' <param name="pageIndex"></param>
    ''' <param name="recordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllContractAssetsPaging(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal parentId As Long, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByRef recordCount As Long) As List(Of ContractAssets) Implements IProInspectorJson.GetAllContractAssetsPaging
        Try
            If IsValidateUserWithToken() Then
                Return New BLLookup().GetAllContractAssetsPaging(clientId, languageId, verticalId, userId, parentId, filterCondition, pageSize, pageIndex, recordCount)
            Else
                Throw PIException("Authentication Failed", "GetAllContractAssetsPaging")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAllContractAssetsPaging")
        End Try
    End Function
    ''' <summary>
    ''' Method to save Asset
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="loData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveInspectionAsset(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, loData As InspectionAssets) As Long Implements IProInspectorJson.SaveInspectionAsset
        Try
            If IsValidateUserWithToken() Then
                Return New BLInspectionAssets().SaveInspectionAsset(clientId, languageId, verticalId, userId, loData)
            Else
                Throw PIException("Authentication Failed", "SaveInspectionAsset")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "SaveInspectionAsset")
        End Try
    End Function
    Public Function GetAssetbyId(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Long, ByVal userId As Integer, ByVal attFamily As Integer, ByVal id As Long) As Dictionary(Of String, Object) Implements IProInspectorJson.GetAssetbyId
        Try
            If IsValidateUserWithToken() Then
                Return New BLAssets().GetAssetbyId(clientId, languageId, verticalId, CType(attFamily, AttributeFamily), id)
            Else
                Throw PIException("Authentication Failed", "GetAssetbyId")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetAssetbyId")
        End Try
    End Function

    ''' <summary>
    ''' Method to save Asset
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="UserId"></param>
    ''' <param name="lstAttributeValues"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveAssets(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserId As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long Implements IProInspectorJson.SaveAssets
        Try
            If IsValidateUserWithToken() Then
                Return New BLAssets().SaveAssets(clientId, languageId, verticalId, UserId, lstAttributeValues)
            Else
                Throw PIException("Authentication Failed", "SaveAssets")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "SaveAssets")
        End Try
    End Function
    ''' <summary>
    ''' Method to save AssetCategory
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="langugaeId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="objData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveAssetCategory(ByVal clientId As Integer, ByVal langugaeId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, objData As AssetCategory) As Integer Implements IProInspectorJson.SaveAssetCategory
        Try
            If IsValidateUserWithToken() Then
                Return New BLAssetCategory().SaveAssetCategory(clientId, langugaeId, verticalId, userId, objData)
            Else
                Throw PIException("Authentication Failed", "SaveAssetCategory")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "SaveAssetCategory")
        End Try
    End Function
    ''' <summary>
    ''' Method to save Brand
    ''' </summary>
    ''' <param name="clientId"></param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId"></param>
    ''' <param name="objData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveBrand(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, objData As Brand) As Integer Implements IProInspectorJson.SaveBrand
        Try
            If IsValidateUserWithToken() Then
                Return New BLBrand().SaveBrand(clientId, languageId, verticalId, userId, objData)
            Else
                Throw PIException("Authentication Failed", "SaveBrand")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "SaveBrand")
        End Try
    End Function
    ''' <summary>
    ''' Save or complete scheduline inspection by object scheduleId
    ''' </summary>
    ''' <param name="clientId">>clientId </param>
    ''' <param name="languageId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="userId">userId logged user Id</param>
    ''' <param name="scheduleId">scheduleId</param>
    ''' <param name="lstInspectionAssetIds">Inspection Object Ids</param>
    ''' <param name="inspectionCompleteInfo">complete info</param>
    ''' <param name="errorCode">error</param>
    ''' <returns>complete info list</returns>
    ''' <remarks></remarks>
    Public Function CompleteAssetsInspection(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal scheduleId As Long, ByVal lstInspectionAssetIds As List(Of Long), ByRef inspectionCompleteInfo As InspectionCompleteInfo, ByRef errorCode As String) As List(Of AssetExecutionInfo) Implements IProInspectorJson.CompleteAssetsInspection

        Try
            If IsValidateUserWithToken() Then
                Return New CompleteInspectionAssets().CompleteAssetInspections(userId, scheduleId, lstInspectionAssetIds, inspectionCompleteInfo, clientId, errorCode)
            Else
                Throw PIException("Authentication Failed", "CompleteAssetsInspection")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "CompleteAssetsInspection")
        End Try
    End Function
    Public Function ValidateInspectionAssetDefaultAnswers(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal scheduleId As Integer, ByVal lstInspectionAssetIds As List(Of Long), ByRef errorCode As String) As List(Of AssetDefaultAnswersInfo) Implements IProInspectorJson.ValidateInspectionAssetDefaultAnswers
        If IsValidateUserWithToken() Then
            Return New CompleteInspectionAssets().ValidateInspectionAssetDefaultAnswers(scheduleId, lstInspectionAssetIds, clientId, errorCode)
        Else
            Throw PIException("Authentication Failed", "ValidateInspectionAssetDefaultAnswers")
        End If
    End Function
    ''' <summary>
    ''' Get Project list for the given User
    ''' </summary>
    ''' <param name="clientId">Client ID</param>
    ''' <param name="languageId">Language ID</param>
    ''' <param name="verticalId">Vertical ID</param>
    ''' <param name="UserID">User ID</param>
    ''' <param name="ProductID">Product ID</param>
    ''' <param name="StartDate">Start Date</param>
    ''' <param name="EndDate">End Date</param>
    ''' <param name="filterCondition">Filter Condition</param>
    ''' <param name="pageSize">Page Size</param>
    ''' <param name="pageIndex">Page Index</param>
    ''' <param name="recordCount">Record Count</param>
    ''' <returns>list of project</returns>
    ''' <remarks></remarks>
    Public Function GetProjectListDetails(ByVal clientId As Integer, ByVal languageId As Integer, ByVal verticalId As Integer, ByVal UserID As Integer, ByVal ProductID As Integer,
                                         ByVal StartDate As String, ByVal EndDate As String, ByVal filterCondition As String, ByVal pageSize As Integer, ByVal pageIndex As Integer,
                                         ByRef recordCount As Long) As String Implements IProInspectorJson.GetProjectListDetails
        Try
            If IsValidateUserWithToken() Then
                Dim lo As List(Of Project) = Nothing
                lo = New BLADOConnection().GetAllProjectList(clientId, languageId, verticalId, UserID, ProductID, StartDate, EndDate, filterCondition, pageSize, pageIndex, recordCount)
                Return JsonConvert.SerializeObject(lo)
            Else
                Throw PIException("Authentication Failed", "GetProjectListDetails")
            End If
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ee As Exception
            Throw PIException(ee, "GetProjectListDetails")
        End Try
    End Function
#Region "Delete later"

    Public Function SaveCardDetails(objCardDetails As PTCardDetails) As Boolean Implements IProInspectorJson.SaveCardDetails
        If IsValidateUserWithToken() Then
            Return New BLCardDetails().SaveCardDetails(objCardDetails)
        Else
            Throw PIException("Authentication Failed", "SaveCardDetails")
        End If
    End Function

    Public Function GetCardDetails(DeviceID As String) As PTCardDetails Implements IProInspectorJson.GetCardDetails
        Try
            If IsValidateUserWithToken() Then
                Return New BLCardDetails().GetCardDetails(DeviceID)
            Else
                Throw PIException("Authentication Failed", "GetCardDetails")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub GetPrintingDetails(DeviceID As String) Implements IProInspectorJson.GetPrintingDetails
        Dim cardDetails = New BLCardDetails()
    End Sub

    Public Function SavePrintingDetails(EntityID As Long, ProjectID As Long, TechnicianID As Long, ScheduleID As Long, Inspection_Code As String, Name As String, NIF As String, Address As String, PostalCode As String) As Boolean
        Dim cardDetails = New BLCardDetails()
    End Function

    Public Function SaveAddressPINDetails(Pin As String, DeviceID As String) As Boolean Implements IProInspectorJson.SaveAddressPINDetails
        If IsValidateUserWithToken() Then
            Return New BLAddressDetails().SaveAddressPINDetails(Pin, DeviceID)
        Else
            Throw PIException("Authentication Failed", "SaveAddressPINDetails")
        End If
    End Function

    Public Function SendSMSNotification(ByVal PhoneNo As String, ByVal MessageText As String, ByVal sendDate As String, ByVal periodicityLimitDate As String) As Boolean Implements IProInspectorJson.SendSMSNotification
        If IsValidateUserWithToken() Then
            Return New BLSendSMS().ExecuteSendSMS(PhoneNo, MessageText, sendDate, periodicityLimitDate)
        Else
            Throw PIException("Authentication Failed", "SendSMSNotification")
        End If
    End Function
    Public Function GetSMSContent(ByVal ProductCode As Integer) As PI_EmailTemplates Implements IProInspectorJson.GetSMSContent
        If IsValidateUserWithToken() Then
            Return New BLSendSMS().GetSMSContent(ProductCode)
        Else
            Throw PIException("Authentication Failed", "GetSMSContent")
        End If
    End Function
    Public Function GetCAEbyEntityID(clientId As Integer, languageId As Integer, verticalId As Integer, attFamily As Integer, EntityID As Long) As String Implements IProInspectorJson.GetCAEbyEntityID
        Try
            If IsValidateUserWithToken() Then
                Dim lo As ObjectLookup = Nothing
                lo = New BLADOConnection().GetAttributeValuesbyEntityId(clientId, languageId, verticalId, CType(attFamily, AttributeFamily), EntityID)
                Return JsonConvert.SerializeObject(lo)
            Else
                Throw PIException("Authentication Failed", "GetCAEbyEntityID")
            End If
        Catch ex As Exception
            Throw PIException(ex, "GetCAEbyEntityID")
        End Try
    End Function

#End Region

#Region "Email"
    Public Function SendSMSToDestination(ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC As String, ByVal mailBcc As String, ByVal subject As String, ByVal SMSText As String) As Boolean Implements IProInspectorJson.SendSMSToDestination
        Try
            If IsValidateUserWithToken() Then
                Dim DS As New EmailDataSource
                Return DS.SendSMSToDestination(mailFrom, mailTo, mailCC, mailBcc, subject, SMSText)
            Else
                Throw PIException("Authentication Failed", "SendSMSToDestination")
            End If
        Catch ex As Exception
            Throw PIException(ex, "SendSMSToDestination")
        End Try
    End Function

#End Region
#Region "Save ClonePerformance"
    Public Function CloneInspectionDetails(ByVal ScheduleID As Long, ByVal ScheduleDate As String, ByVal ScheduleStartTime As String, ByVal ScheduleEndTime As String) As Boolean Implements IProInspectorJson.CloneInspectionDetails
        If IsValidateUserWithToken() Then
            Return New BLCloneInspection().CloneInspectionDetails(0, ScheduleID, 0, ScheduleDate, ScheduleStartTime, ScheduleEndTime, 0, 0, True, 0).bReturn
        Else
            Throw PIException("Authentication Failed", "CloneInspectionDetails")
        End If
    End Function
#End Region


End Class
