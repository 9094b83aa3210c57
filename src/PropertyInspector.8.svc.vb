' Exposes part of the IPropertyInspector service contract as thin pass-through operations over
' business-layer classes such as BLRig, BLReports, BLImportInspection, BLCountry, BLRegion,
' BLDesignation, BLCluster, BLClusterRendas and BLObjectGroup. Every operation creates a new
' business object, forwards its arguments, and returns that object's result, so nothing is kept
' between calls and operations can be called in any order. Errors all take one path: a
' WebFaultException carrying an ExceptionContainer is rethrown as is, and any other exception goes
' to ExceptionContainer.PIException with an operation label, whose result is thrown instead. The
' report operations (InspectionMaster through TestReportSetsco) turn the business result into a
' JSON string with Newtonsoft.Json, while ObjectStatusReport hands back its DataTable directly.
Imports CH.ServiceContract
Imports System.ServiceModel
Imports PI.Business
Imports PI.Data
Imports PI.Entity
Imports System.ServiceModel.Activation
Imports CH.Business
Imports Newtonsoft.Json
Imports System.Web


Partial Public Class PropertyInspector
    Implements IPropertyInspector


    ''' <summary>
    ''' Returns the Long produced by BLRig.SaveRigMaster without change; any checks on the Rig
    ''' happen in the business layer, not here.
    ''' </summary>
    Public Function SaveRigMaster(ByVal obj As PI.Entity.Rig) As Long Implements IPropertyInspector.SaveRigMaster
        Try
            Return New BLRig().SaveRigMaster(obj)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            ' A fault already built as WebFaultException(Of ExceptionContainer) passes through
            ' untouched. This Catch must stay above the general one, because VB uses the first
            ' Catch that matches and would otherwise wrap an already-formed fault a second time.
            Throw ex
        Catch ex As Exception
            ' Any other exception is passed to ExceptionContainer.PIException along with this
            ' operation's name, and the object that call returns is thrown in place of the
            ' original exception.
            Throw ExceptionContainer.PIException(ex, "SaveRigMaster")
        End Try
    End Function

    ''' <summary>
    ''' Paging values are forwarded exactly as received, with no range or null checks here.
    ''' RecordCount is ByRef, so the total that BLRig assigns comes back to the caller along with
    ''' the single page of rows.
    ''' </summary>
    Public Function GetAllRigPaging(Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Rig) Implements CH.ServiceContract.IPropertyInspector.GetAllRigPaging
        Try
            ' ID_LocationMaster is the only extra filter besides Search, and it is passed in last
            ' before RecordCount, which matches the business method's parameter order.
            Return New BLRig().GetAllRigPaging(Search, jtStartIndex, jtPageSize, jtSorting, ID_LocationMaster, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllRigPaging")
        End Try

    End Function

    ''' <summary>
    ''' The Boolean comes straight from BLRig.DeleteRigMaster; what false means is decided by the
    ''' business layer.
    ''' </summary>
    Public Function DeleteRigMaster(ID As Long) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteRigMaster
        Try
            Return New BLRig().DeleteRigMaster(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteRigMaster")
        End Try
    End Function

    ''' <summary>
    ''' Gets report data from BLReports and serializes it to a JSON string, so the contract returns
    ''' text instead of a typed object. The JSON shape follows whatever public members the business
    ''' result type has.
    ''' </summary>
    Public Function InspectionMaster(projectid As Integer, ObjectID As Long) As String Implements CH.ServiceContract.IPropertyInspector.InspectionMaster
        Try
            Dim data = New BLReports().InspectionMaster(projectid, ObjectID)
            ' SerializeObject runs inside the Try, so a serialization failure is also wrapped by
            ' PIException under the InspectionMaster label instead of escaping unlabelled.
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InspectionMaster")
        End Try
    End Function
    ''' <summary>
    ''' Same fetch-then-serialize pattern as InspectionMaster, keyed by projectid and a string TagId
    ''' that is forwarded without validation.
    ''' </summary>
    Public Function BHAInspectionReportDetail(projectid As Integer, TagId As String) As String Implements IPropertyInspector.BHAInspectionReportDetail
        Try
            Dim data = New BLReports().BHAInspectionReportDetail(projectid, TagId)
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "BHAInspectionReportDetail")
        End Try
    End Function
    ''' <summary>
    ''' Forwards projectid and TagId to BLReports.DrillInspectionReportDetail and returns the result
    ''' serialized as a JSON string.
    ''' </summary>
    Public Function DrillInspectionReportDetail(projectid As Integer, TagId As String) As String Implements IPropertyInspector.DrillInspectionReportDetail
        Try
            Dim data = New BLReports().DrillInspectionReportDetail(projectid, TagId)
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DrillInspectionReportDetail")
        End Try
    End Function
    ''' <summary>
    ''' Returns BLReports.DrillToolDetail for the given project and tag as a JSON string, using the
    ''' same error wrapping as the other report operations.
    ''' </summary>
    Public Function DrillToolDetail(projectid As Integer, TagId As String) As String Implements IPropertyInspector.DrillToolDetail
        Try
            Dim data = New BLReports().DrillToolDetail(projectid, TagId)
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DrillToolDetail")
        End Try
    End Function
    ''' <summary>
    ''' Returns BLReports.HeavyWeightDetail serialized to JSON. If the business result is Nothing,
    ''' JsonConvert produces the JSON literal null, not an exception.
    ''' </summary>
    Public Function HeavyWeightDetail(projectid As Integer, TagId As String) As String Implements IPropertyInspector.HeavyWeightDetail
        Try
            Dim data = New BLReports().HeavyWeightDetail(projectid, TagId)
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "HeavyWeightDetail")
        End Try
    End Function
    ''' <summary>
    ''' Returns BLReports.TestReportSetsco for projectid and TagId as a JSON string. The operation
    ''' name passed to PIException matches the method name.
    ''' </summary>
    Public Function TestReportSetsco(projectid As Integer, TagId As String) As String Implements IPropertyInspector.TestReportSetsco
        Try
            Dim data = New BLReports().TestReportSetsco(projectid, TagId)
            Return JsonConvert.SerializeObject(data)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "TestReportSetsco")
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other report operations, this one returns the DataTable without JSON
    ''' serialization, so the contract's own serializer handles it. The business class is written
    ''' fully qualified as PI.Business.BLReports.
    ''' </summary>
    Public Function ObjectStatusReport(ByVal entityId As Integer, ByVal objectTypeId As Integer) As DataTable Implements IPropertyInspector.ObjectStatusReport
        Try
            Dim DT As DataTable
            DT = New PI.Business.BLReports().ObjectStatusReport(entityId, objectTypeId)

            ' Whatever BLReports returns, including Nothing, is passed back unchanged.
            Return DT
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ObjectStatusReport")
        End Try
    End Function

#Region "Import Inspection"
    ''' <summary>
    ''' Forwards all fifteen arguments in order to BLImportInspection.InspectionImport, a business
    ''' method with a different name. messageKeyCode is ByRef, so the key the business layer assigns
    ''' reaches the caller along with the Boolean result. Any reordering of these parameters must be
    ''' matched on both sides.
    ''' </summary>
    Public Function SaveImportInspection(ByVal ClientID As Integer, ByVal VerticalID As Integer, LanguageID As Integer, ProductID As Integer, ChecklistID As Integer, ByVal strFilePath As String, ByVal FilenamewithoutExtension As String, ByVal FileExtension As String, savedFilename As String, entityID As Long, establishmentName As String, ScheduleDate As DateTime, isMultipleShopProcess As Boolean, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean Implements CH.ServiceContract.IPropertyInspector.SaveImportInspection
        Try
            Return New BLImportInspection().InspectionImport(ClientID, VerticalID, LanguageID, ProductID, ChecklistID, strFilePath, FilenamewithoutExtension, FileExtension, savedFilename, entityID, establishmentName, ScheduleDate, isMultipleShopProcess, LoginUserId, messageKeyCode)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveImportInspection")
        End Try

    End Function
    ''' <summary>
    ''' attributesFamilyId defaults to 0 when a VB caller leaves it out, and that 0 is forwarded to
    ''' the business layer like any other value.
    ''' </summary>
    Public Function DeleteImportInspectionRecords(ByVal ClientID As Integer, ByVal LanguageID As Integer, ByVal VerticalID As Integer, ByVal UserID As Integer, ByVal ID As Long, Optional attributesFamilyId As Long = 0) As Boolean Implements IPropertyInspector.DeleteImportInspectionRecords
        Try
            Return New BLImportInspection().DeleteImportInspectionRecords(ClientID, LanguageID, VerticalID, UserID, ID, attributesFamilyId)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteImportInspectionRecords")
        End Try
    End Function

    ''' <summary>
    ''' Delegates to BLImportInspectionsResponse, not BLImportInspection. msgUpload is ByRef and
    ''' carries back whatever message the business layer sets.
    ''' </summary>
    Public Function ImportInspections(ByVal userId As Integer, ByVal clientId As Integer, ByVal verticalId As Integer, ByVal languageId As Integer, ByVal productId As Integer, ByVal checklistId As Integer, ByVal scheduleId As Integer, ByVal activityId As Long, ByVal uniqueIdentifierIds As String, ByVal filename As String, ByVal fileExtn As String, ByVal sourceFile As String, ByRef msgUpload As String) As Boolean Implements IPropertyInspector.ImportInspections
        Try
            Return New BLImportInspectionsResponse().ImportInspections(userId, clientId, verticalId, languageId, productId, checklistId, scheduleId, activityId, uniqueIdentifierIds, filename, fileExtn, sourceFile, msgUpload)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "ImportInspections")
        End Try
    End Function


#End Region

#Region "Import Quarterly Point"
    ''' <summary>
    ''' Calls BLImportQuarterlyObjective.QuarterlyObjectiveImport. Year and Quarter arrive as
    ''' strings and QuarterValue as an Integer, all forwarded unparsed. messageKeyCode is ByRef and
    ''' returns the business layer's message key.
    ''' </summary>
    Public Function SaveImportQuarterlyPoints(ByVal ClientID As Integer, ByVal VerticalID As Integer, LanguageID As Integer, Year As String, Quarter As String, QuarterValue As Integer, ByVal strFilePath As String, ByVal FilenamewithoutExtension As String, ByVal FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean Implements CH.ServiceContract.IPropertyInspector.SaveImportQuarterlyPoints
        Try
            Return New BLImportQuarterlyObjective().QuarterlyObjectiveImport(ClientID, VerticalID, LanguageID, Year, Quarter, QuarterValue, strFilePath, FilenamewithoutExtension, FileExtension, savedFilename, LoginUserId, messageKeyCode)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveImportQuarterlyPoints")
        End Try


    End Function

#End Region

#Region "Country"
    ''' <summary>
    ''' Country listing scoped by ClientID. The paging arguments and the ByRef RecordCount behave as
    ''' in GetAllRigPaging.
    ''' </summary>
    Public Function GetAllCountriesPaging(ByVal ClientID As Integer, Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Country) Implements CH.ServiceContract.IPropertyInspector.GetAllCountriesPaging

        Try
            Return New BLCountry().GetAllCountriesPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCountriesPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Country from BLCountry.GetCountrybyID as is, so a missing record results in
    ''' whatever that method returns.
    ''' </summary>
    Public Function GetCountrybyID(ID As Integer) As PI.Entity.Country Implements CH.ServiceContract.IPropertyInspector.GetCountrybyID
        Try
            Return New BLCountry().GetCountrybyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCountrybyID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer from BLCountry.SaveCountry without interpreting it.
    ''' </summary>
    Public Function SaveCountry(objData As PI.Entity.Country) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveCountry
        Try
            Return New BLCountry().SaveCountry(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCountry")
        End Try
    End Function

    ''' <summary>
    ''' Calls BLCountry.DeleteCountry. The V3 prefix appears only in the contract name and the
    ''' PIException label, not in the business method.
    ''' </summary>
    Public Function V3DeleteCountry(ID As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.V3DeleteCountry
        Try
            Return New BLCountry().DeleteCountry(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "V3DeleteCountry")
        End Try
    End Function

#End Region

#Region "Region"
    ''' <summary>
    ''' Region listing scoped by ClientID, with paging and RecordCount handled as in the other
    ''' paging operations.
    ''' </summary>
    Public Function GetAllRegionsPaging(ByVal ClientID As Integer, Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Region) Implements CH.ServiceContract.IPropertyInspector.GetAllRegionsPaging

        Try
            Return New BLRegion().GetAllRegionsPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllRegionsPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns BLRegion.GetRegionbyID unchanged.
    ''' </summary>
    Public Function GetRegionbyID(ID As Integer) As PI.Entity.Region Implements CH.ServiceContract.IPropertyInspector.GetRegionbyID
        Try
            Return New BLRegion().GetRegionbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetRegionbyID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer from BLRegion.SaveRegion.
    ''' </summary>
    Public Function SaveRegion(objData As PI.Entity.Region) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveRegion
        Try
            Return New BLRegion().SaveRegion(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveRegion")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Boolean from BLRegion.DeleteRegion.
    ''' </summary>
    Public Function DeleteRegion(ID As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteRegion
        Try
            Return New BLRegion().DeleteRegion(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteRegion")
        End Try
    End Function
#End Region

#Region "Designation"
    ''' <summary>
    ''' Takes two filters, searchShowIn and Search, and forwards them in that same order ahead of
    ''' the paging arguments.
    ''' </summary>
    Public Function GetAllDesignationPaging(ByVal ClientID As Integer, searchShowIn As String, Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Designation) Implements CH.ServiceContract.IPropertyInspector.GetAllDesignationPaging

        Try
            Return New BLDesignation().GetAllDesignationPaging(ClientID, searchShowIn, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' The label is GetAllDesignationsPaging, with an extra "s" compared with the method
            ' name, so errors from this operation are recorded under that spelling.
            Throw ExceptionContainer.PIException(ex, "GetAllDesignationsPaging")
        End Try
    End Function

    ''' <summary>
    ''' The contract operation is GetDesignationID, but it calls BLDesignation.GetDesignationbyID.
    ''' </summary>
    Public Function GetDesignationID(ID As Integer) As PI.Entity.Designation Implements CH.ServiceContract.IPropertyInspector.GetDesignationID
        Try
            Return New BLDesignation().GetDesignationbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' The label uses the business method's name, GetDesignationbyID, not the contract
            ' name.
            Throw ExceptionContainer.PIException(ex, "GetDesignationbyID")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer from BLDesignation.SaveDesignation.
    ''' </summary>
    Public Function SaveDesignation(objData As PI.Entity.Designation) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveDesignation
        Try
            Return New BLDesignation().SaveDesignation(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveDesignation")
        End Try
    End Function

    ''' <summary>
    ''' Both ID and designationId are forwarded in the same order. How the two are used is decided
    ''' by BLDesignation.DeleteDesignation.
    ''' </summary>
    Public Function DeleteDesignation(ID As Integer, designationId As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteDesignation

        Try
            Return New BLDesignation().DeleteDesignation(ID, designationId)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteDesignation")
        End Try
    End Function
#End Region

#Region "Cluster"
    ''' <summary>
    ''' Cluster listing has no ClientID argument; only the search and paging values are forwarded,
    ''' and RecordCount is returned ByRef.
    ''' </summary>
    Public Function GetAllClusterPaging(Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Cluster) Implements CH.ServiceContract.IPropertyInspector.GetAllClusterPaging

        Try
            Return New BLCluster().GetAllClusterPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllClusterPaging")
        End Try
    End Function
    ''' <summary>
    ''' The contract takes Search before ID, but BLClusterRendas.GetAllClusterRendasPaging takes ID
    ''' first, so the call reorders them. Keep this swap if either signature changes.
    ''' </summary>
    Public Function GetAllClusterRendasPaging(Search As String, ID As Integer, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ClusterRendas) Implements CH.ServiceContract.IPropertyInspector.GetAllClusterRendasPaging

        Try
            Return New BLClusterRendas().GetAllClusterRendasPaging(ID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllClusterRendasPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns BLCluster.GetClusterbyID unchanged.
    ''' </summary>
    Public Function GetClusterbyID(ID As Integer) As PI.Entity.Cluster Implements CH.ServiceContract.IPropertyInspector.GetClusterbyID
        Try
            Return New BLCluster().GetClusterbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetClusterbyID")
        End Try
    End Function
    ''' <summary>
    ''' Returns BLClusterRendas.GetClusterRendasbyID unchanged.
    ''' </summary>
    Public Function GetClusterRendasbyID(ID As Integer) As PI.Entity.ClusterRendas Implements CH.ServiceContract.IPropertyInspector.GetClusterRendasbyID
        Try
            Return New BLClusterRendas().GetClusterRendasbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetClusterRendasbyID")
        End Try
    End Function
    ''' <summary>
    ''' Returns the Integer from BLCluster.SaveCluster.
    ''' </summary>
    Public Function SaveCluster(objData As PI.Entity.Cluster) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveCluster
        Try
            Return New BLCluster().SaveCluster(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCluster")
        End Try
    End Function
    ''' <summary>
    ''' Returns the Integer from BLClusterRendas.SaveClusterRendas.
    ''' </summary>
    Public Function SaveClusterRendas(objData As PI.Entity.ClusterRendas) As Integer Implements CH.ServiceContract.IPropertyInspector.SaveClusterRendas
        Try
            Return New BLClusterRendas().SaveClusterRendas(objData)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveClusterRendas")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Boolean from BLCluster.DeleteCluster.
    ''' </summary>
    Public Function DeleteCluster(ID As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteCluster
        Try
            Return New BLCluster().DeleteCluster(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCluster")
        End Try
    End Function
    ''' <summary>
    ''' Returns the Boolean from BLClusterRendas.DeleteClusterRendas.
    ''' </summary>
    Public Function DeleteClusterRendas(ID As Integer) As Boolean Implements CH.ServiceContract.IPropertyInspector.DeleteClusterRendas

        Try
            Return New BLClusterRendas().DeleteClusterRendas(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteClusterRendas")
        End Try
    End Function
#End Region

#Region "ObjectGroup"
    ''' <summary>
    ''' ObjectGroup listing scoped by ClientID, with the same paging pass-through and ByRef
    ''' RecordCount.
    ''' </summary>
    Public Function GetAllObjectGroupPaging(ByVal ClientID As Integer, Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.ObjectGroup) Implements CH.ServiceContract.IPropertyInspector.GetAllObjectGroupPaging

        Try
            Return New BLObjectGroup().GetAllObjectGroupPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllObjectGroupPaging")
        End Try
    End Function
    ''' <summary>
    ''' Returns BLObjectGroup.GetObjectGroupbyID unchanged.
    ''' </summary>
    Public Function GetObjectGroupbyID(ID As Integer) As PI.Entity.ObjectGroup Implements CH.ServiceContract.IPropertyInspector.GetObjectGroupbyID
        Try
            Return New BLObjectGroup().GetObjectGroupbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectGroupbyID")
        End Try
    End Function
    ''' <summary>
    ''' Returns the list of ObjectGroupAttributes for the given ID as BLObjectGroup builds it.
    ''' </summary>
    Public Function GetAttributesObjectGroupbyID(ID As Integer) As System.Collections.Generic.List(Of PI.Entity.ObjectGroupAttributes) Implements CH.ServiceContract.IPropertyInspector.GetAttributesObjectGroupbyID
        Try
            Return New BLObjectGroup().GetAttributesObjectGroupbyID(ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            ' The label has a lowercase "a" in "attributes", so errors appear under that spelling.
            Throw ExceptionContainer.PIException(ex, "GetattributesObjectGroupbyID")
        End Try
    End Function
    ''' <summary>
    ''' Returns ObjectGroupAttributes like GetAttributesObjectGroupbyID, but also forwards ClientID,
    ''' placed before ID, to the business method.
    ''' </summary>
    Public Function GetObjectTypeObjectGroupbyID(ByVal ClientID As Integer, ID As Integer) As System.Collections.Generic.List(Of PI.Entity.ObjectGroupAttributes) Implements CH.ServiceContract.IPropertyInspector.GetObjectTypeObjectGroupbyID
        Try
            Return New BLObjectGroup().GetObjectTypeObjectGroupbyID(ClientID, ID)
        Catch ex As System.ServiceModel.Web.WebFaultException(Of CH.Business.ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetObjectTypeObjectGroupbyID")
        End Try
    End Function

#End Region

End Class
