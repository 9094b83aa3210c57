' Exposes the IPropertyInspector service operations by passing the arguments to a business-layer
' object and returning its result unchanged. Apart from the password operation, each method
' creates a new BL instance for the call, so this class keeps no state between calls and needs no
' call order. Paging operations return one page as a list and report the total through a ByRef
' count. The favourite-filter lookup, clone status, user group, corrective action, lookup master
' and values, notification and response type operations convert errors into ExceptionContainer
' faults. The other operations let exceptions escape as they were thrown.
Imports CH.Business
Imports PI.Business
Imports PI.Utilities
Imports System.ServiceModel
Imports System.ServiceModel.Web

Partial Public Class PropertyInspector
    Implements ServiceContract.IPropertyInspector
    ''' <summary>
    ''' get favourite filter of specific user
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="listcode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMyfavoriteFilter(ByVal clientId As Integer, ByVal verticalId As Integer, ByVal userId As Integer, ByVal listcode As String) As List(Of PI.Entity.Lookup) Implements ServiceContract.IPropertyInspector.GetMyfavoriteFilter
        ' The two Catch clauses are checked from top to bottom, so the WebFaultException(Of
        ' ExceptionContainer) clause must stay above the general Exception clause. If the order
        ' were reversed, a fault that is already formed would be caught as a plain Exception and
        ' wrapped a second time.
        Try
            Dim blLkp As New BLLookup
            ' The arguments are passed by position in the order the signature declares them
            ' (clientId, verticalId, userId, listcode). If either this signature or
            ' BLLookup.GetMyfavoriteFilter is reordered, this call must be changed to match,
            ' because all three IDs are Integer and the compiler would not catch a swap.
            Return (blLkp.GetMyfavoriteFilter(clientId, verticalId, userId, listcode))
        Catch ex As WebFaultException(Of ExceptionContainer)
            ' A fault of this type is already in the shape the service contract sends out, so it
            ' is rethrown and not wrapped again.
            Throw ex
        Catch ex As Exception
            ' Any other exception is turned into a fault by ExceptionContainer.PIException and
            ' tagged with the operation name. That name is how a fault reaching the client can be
            ' traced back to this operation.
            Throw ExceptionContainer.PIException(ex, "GetMyfavoriteFilter")
        End Try
    End Function

    ''' <summary>
    ''' This method fetch fav filter condition
    ''' </summary>
    ''' <param name="filterID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMyfavoriteConditions(ByVal filterID As Integer) As List(Of PI.Entity.DashBoard.FilterCondition) Implements ServiceContract.IPropertyInspector.GetMyfavoriteConditions
        ' This operation has no Try block, unlike GetMyfavoriteFilter just above it. Exceptions
        ' from BLOperationalDashboard therefore reach WCF without ExceptionContainer conversion,
        ' even though the two operations work on the same favourite-filter data.
        Return (New BLOperationalDashboard().GetMyFavoriteConditions(filterID))
    End Function

    ''' <summary>
    ''' To get non confirmity average for given period.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    Public Function GetNonConfirmityAverage(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As System.Tuple(Of Decimal, Long, Long) Implements ServiceContract.IPropertyInspector.GetNonConfirmityAverage
        ' The Decimal and the two Long values are built entirely by BLOperationalDashboard, and
        ' this layer does not reshape them. This layer also does not check that fromDate is not
        ' after toDate, so any handling of a reversed or empty range happens in the business
        ' layer.
        Return (New BLOperationalDashboard().GetNonConfirmityAverage(userId, clientId, verticalId, objectId, fromDate, toDate))
    End Function

    ''' <summary>
    ''' This method will fetch executed inspection count for given inputs.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecutedInspectionCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long Implements ServiceContract.IPropertyInspector.ExecutedInspectionCount

        ' Uses the same six-value scope (userId, clientId, verticalId, objectId, fromDate, toDate)
        ' as the other dashboard metrics. A client can send one scope to each metric operation and
        ' get figures over the same data set.
        Return New BLOperationalDashboard().ExecutedInspectionCount(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' This method will retrieves total executed response count
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    Public Function GetTotalExecutedResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long Implements ServiceContract.IPropertyInspector.GetTotalExecutedResponseCount

        ' A new BLOperationalDashboard is created for each call, just as in the sibling metrics.
        ' Nothing is cached between this count and the other counts for the same scope, so each
        ' count reflects the data at the moment it is requested.
        Return New BLOperationalDashboard().GetTotalExecutedResponseCount(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' To get total executed negative response count
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    Public Function GetTotalExecutedNegativeResponseCount(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Long Implements ServiceContract.IPropertyInspector.GetTotalExecutedNegativeResponseCount

        ' The count comes back as a Long with no conversion. No Try block surrounds the call, so a
        ' failure in the business layer surfaces as an unconverted exception and not as a count of
        ' zero.
        Return New BLOperationalDashboard().GetTotalExecutedNegativeResponseCount(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' This method will retrieves Critical and Significant Top 5 response details.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    Public Function GetTop5NegativeResponseDetails(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Tuple(Of List(Of PI.Entity.NegativeResponseDetails), List(Of PI.Entity.NegativeResponseDetails)) Implements ServiceContract.IPropertyInspector.GetTop5NegativeResponseDetails

        ' Both tuple members are lists of NegativeResponseDetails. The summary speaks of critical
        ' and significant responses, but the grouping itself happens in BLOperationalDashboard, so
        ' callers must read Item1 and Item2 by that method's convention.
        Return New BLOperationalDashboard().GetTop5NegativeResponseDetails(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function
    ''' <summary>
    ''' This method will retrieves average inspection duration 
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAverageInspectionDuration(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As System.Collections.Generic.Dictionary(Of String, String) Implements ServiceContract.IPropertyInspector.GetAverageInspectionDuration

        ' The dictionary's keys and its already-stringified values come from
        ' BLOperationalDashboard. This layer passes them through untouched, so any formatting or
        ' renaming of keys has to happen in the business method.
        Return New BLOperationalDashboard().GetAverageInspectionDuration(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' This method will retrieves quantitative analysis data
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    Public Function GetQuantitativeAnalysisData(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date, dateFilterType As Integer) As System.Tuple(Of List(Of PI.Entity.QuantitativeAnalysisData), PI.Entity.HomologAverageData) Implements ServiceContract.IPropertyInspector.GetQuantitativeAnalysisData

        ' The service name GetQuantitativeAnalysisData maps to the business method
        ' GetQuantitativeAnalysis. Unlike the other metrics it takes a seventh argument,
        ' dateFilterType, which is forwarded without checking. The tuple pairs the per-row
        ' analysis list with a single HomologAverageData value.
        Return New BLOperationalDashboard().GetQuantitativeAnalysis(userId, clientId, verticalId, objectId, fromDate, toDate, dateFilterType)
    End Function

    ''' <summary>
    ''' This method will fetch inspection verification summary for inputs.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="clientId"></param>
    ''' <param name="verticalId"></param>
    ''' <param name="objectId"></param>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InspectionverificationSummary(userId As Integer, clientId As Integer, verticalId As Integer, objectId As Long, fromDate As Date, toDate As Date) As Dictionary(Of String, Integer) Implements ServiceContract.IPropertyInspector.InspectionverificationSummary

        ' Returns the business layer's Dictionary(Of String, Integer) as is. The set of keys is
        ' fixed by BLOperationalDashboard.InspectionverificationSummary, not by this operation.
        Return New BLOperationalDashboard().InspectionverificationSummary(userId, clientId, verticalId, objectId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' The filter key is Long here but Integer in GetMyfavoriteConditions. Values above
    ''' Integer.MaxValue can be sent to this delete but cannot be passed to the condition lookup.
    ''' </summary>
    Public Function DeleteUserFavFilter(ByVal filterId As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteUserFavFilter

        Return New BLOperationalDashboard().DeleteUserFavFilter(filterId)
    End Function

    ''' <summary>
    ''' The Integer result is whatever BLGalrotroDashboard.GetFileProcessedDetails returns. kpiname
    ''' and kpiId are forwarded side by side with no check here that they name the same KPI.
    ''' </summary>
    Public Function GetFileProcessedDetails(ByVal kpiname As String, ByVal kpiId As Integer, ByVal typeOfProcess As String) As Integer Implements ServiceContract.IPropertyInspector.GetFileProcessedDetails
        ' The BLGalrotroDashboard operations in this and the following regions have no Try block.
        ' Their errors reach WCF without the ExceptionContainer conversion used by the user group
        ' and lookup operations.
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetFileProcessedDetails(kpiname, kpiId, typeOfProcess)
    End Function
    ''' <summary>
    ''' Takes no arguments and returns the full FileProcessing list from the business layer, with no
    ''' paging or filtering at this level.
    ''' </summary>
    Public Function GetFileProcessing() As List(Of PI.Entity.FileProcessing) Implements ServiceContract.IPropertyInspector.GetFileProcessing
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetFileProcessing()
    End Function

    ''' <summary>
    ''' Returns Lookup entities for the given kpiId. The same Lookup type is also returned by
    ''' GetMyfavoriteFilter, so callers share one list shape for both.
    ''' </summary>
    Public Function GetFileTypesBasedOnKPI(ByVal kpiId As Integer) As List(Of PI.Entity.Lookup) Implements ServiceContract.IPropertyInspector.GetFileTypesBasedOnKPI
        Return (New PI.Business.BLGalrotroDashboard().GetFileTypesBasedOnKPI(kpiId))

    End Function

    ''' <summary>
    ''' The headers come back as one String, not a list. Splitting or parsing them follows the
    ''' format produced by BLGalrotroDashboard.GetFileHeaders.
    ''' </summary>
    Public Function GetFileHeaders(ByVal kpiId As Integer, ByVal fileTypeDescription As String) As String Implements ServiceContract.IPropertyInspector.GetFileHeaders
        Return (New PI.Business.BLGalrotroDashboard().GetFileHeaders(kpiId, fileTypeDescription))
    End Function


#Region "KPI Mapping"
    ''' <summary>
    ''' Returns the whole KPI mapping table in one call. The edit and delete operations below
    ''' address its rows by a String id.
    ''' </summary>
    Public Function GetKPIMappingTable() As List(Of PI.Entity.KpiMapping) Implements ServiceContract.IPropertyInspector.GetKPIMappingTable
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetKPIMappingTable()
    End Function
    ''' <summary>
    ''' The operation name KPIMapping maps to the business method GetKPIMapping. Here kpiid is a
    ''' String, while GetFileTypesBasedOnKPI and GetReportColumn take an Integer KPI ID, so any
    ''' string-to-number conversion happens in the business layer.
    ''' </summary>
    Public Function KPIMapping(ByVal filetypes As String, ByVal kpiid As String) As String Implements ServiceContract.IPropertyInspector.KPIMapping
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetKPIMapping(filetypes, kpiid)
    End Function
    ''' <summary>
    ''' Both id and kpiname are Strings, and the String result is passed back unchanged. Callers
    ''' must read success or failure from that string as BLGalrotroDashboard defines it.
    ''' </summary>
    Public Function EditKPIMappingTable(ByVal id As String, ByVal kpiname As String) As String Implements ServiceContract.IPropertyInspector.EditKPIMappingTable
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.EditKPIMappingTable(id, kpiname)
    End Function
    ''' <summary>
    ''' Like the edit above, the row id is a String and the String result is relayed without
    ''' interpretation.
    ''' </summary>
    Public Function DeleteKPIMappingTable(ByVal id As String) As String Implements ServiceContract.IPropertyInspector.DeleteKPIMappingTable
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.DeleteKPIMappingTable(id)
    End Function


#End Region
#Region "Report Column"
    ''' <summary>
    ''' languageId is passed with the KPI ID, so the columns returned are those the business layer
    ''' selects for that language.
    ''' </summary>
    Public Function GetReportColumn(ByVal KPIID As Integer, ByVal languageId As Integer) As List(Of PI.Entity.ReportColumn) Implements ServiceContract.IPropertyInspector.GetReportColumn
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetReportColumn(KPIID, languageId)
    End Function
    ''' <summary>
    ''' Nine arguments are forwarded by position. filter, aggregator and summarize are three
    ''' adjacent Booleans, and colOrder, kpiid and excolord are adjacent Strings, so swapping any of
    ''' them compiles cleanly but sends wrong values. Keep the order identical to
    ''' BLGalrotroDashboard.EditReportColumn.
    ''' </summary>
    Public Function EditReportColumn(ByVal id As String, ByVal dispColName As String, ByVal colOrder As String, ByVal filter As Boolean, ByVal aggregator As Boolean, ByVal summarize As Boolean, ByVal kpiid As String, ByVal excolord As String, ByVal languageid As Integer) As String Implements ServiceContract.IPropertyInspector.EditReportColumn
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.EditReportColumn(id, dispColName, colOrder, filter, aggregator, summarize, kpiid, excolord, languageid)
    End Function

#End Region

#Region "STORE MAPPING"
    ''' <summary>
    ''' FileTypeID is a String here, while InsertStoreSynonym takes its file type as a Long. The two
    ''' store operations therefore accept the same key in different forms.
    ''' </summary>
    Public Function GetStoreTableData(ByVal FileTypeID As String) As List(Of PI.Entity.Store) Implements ServiceContract.IPropertyInspector.GetStoreTableData
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetStoreTableData(FileTypeID)
    End Function
    ''' <summary>
    ''' Sends the row id and the new import name to the business layer, and returns its String
    ''' result unchanged.
    ''' </summary>
    Public Function EditStoreMappingTable(ByVal id As String, ByVal importname As String) As String Implements ServiceContract.IPropertyInspector.EditStoreMappingTable
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.EditStoreMappingTable(id, importname)
    End Function
    ''' <summary>
    ''' Deletes by String id and relays the business layer's String result.
    ''' </summary>
    Public Function DeleteStoreTable(ByVal id As String) As String Implements ServiceContract.IPropertyInspector.DeleteStoreTable
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.DeleteStoreTable(id)
    End Function
    ''' <summary>
    ''' The whole list of Store entities goes to the business layer in one call together with
    ''' filetypeID. Whether the items are inserted individually or as a batch is decided in
    ''' InsertStoreSynonym, not here.
    ''' </summary>
    Public Function InsertStoreSynonym(ByVal usersList As System.Collections.Generic.List(Of PI.Entity.Store), ByVal filetypeID As Long) As String Implements ServiceContract.IPropertyInspector.InsertStoreSynonym
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.InsertStoreSynonym(usersList, filetypeID)
    End Function
    ''' <summary>
    ''' Passes value through to BLGalrotroDashboard.GetData and returns its String result, with no
    ''' checks or changes in between.
    ''' </summary>
    Public Function GetData(ByVal value As String) As String Implements ServiceContract.IPropertyInspector.GetData
        Dim bl As New PI.Business.BLGalrotroDashboard
        Return bl.GetData(value)
    End Function
#End Region
    ''' <summary>
    ''' Get all default answer 
    ''' </summary>
    ''' <param name="ScheduleId"></param>
    ''' <param name="jtStartIndex"></param>
    ''' <param name="jtPageSize"></param>
    ''' <param name="jtSorting"></param>
    ''' <param name="ErrorCode"></param>
    ''' <param name="RecordCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDefaultAnswerList(ByVal ScheduleId As Integer, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef ErrorCode As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of CH.Business.LookupDataList) Implements ServiceContract.IPropertyInspector.GetDefaultAnswerList
        ' ErrorCode and RecordCount are ByRef, so the values that
        ' BLCheckListExecution.GetDefaultAnswer assigns to them go back to the caller.
        ' jtStartIndex, jtPageSize and jtSorting choose the page and order. With no Try block
        ' here, failures show up either through ErrorCode or as unconverted exceptions.
        Dim objBlcheck As New BLCheckListExecution
        Return (objBlcheck.GetDefaultAnswer(ScheduleId, jtStartIndex, jtPageSize, jtSorting, ErrorCode, RecordCount))
    End Function
    ''' <summary>
    ''' With no access modifier, a VB class method is Public, so this operation is exposed just like
    ''' the others. It uses PI.Business.BLCheckListExecutions, which is a different class from the
    ''' BLCheckListExecution used in the methods before and after it.
    ''' </summary>
    Function GetChecklistExecutionIdbyScheduleId(ByVal ScheduleId As Integer) As Long Implements ServiceContract.IPropertyInspector.GetChecklistExecutionIdbyScheduleId
        Dim objblchecklist As New PI.Business.BLCheckListExecutions
        Return (objblchecklist.GetChecklistExecutionIdbyScheduleId(ScheduleId))
    End Function

    ''' <summary>
    ''' Returns the Schedule entity that BLSchedule.UpdateUnScheduledStatus produces after applying
    ''' ClientID, ScheduleId and TechnicoId.
    ''' </summary>
    Public Function UpdateUnScheduledStatus(ClientID As Integer, ScheduleId As Integer, TechnicoId As Integer) As PI.Entity.Schedule Implements ServiceContract.IPropertyInspector.UpdateUnScheduledStatus
        Return (New PI.Business.BLSchedule().UpdateUnScheduledStatus(ClientID, ScheduleId, TechnicoId))
    End Function

    ''' <summary>
    ''' The Boolean result is BLSchedule's answer, returned unchanged. There is no Try block, so an
    ''' exception is not turned into False here.
    ''' </summary>
    Public Function UnlockInspectionByScheduleID(ScheduleId As Integer) As Boolean Implements ServiceContract.IPropertyInspector.UnlockInspectionByScheduleID
        Dim objBLschedule As New PI.Business.BLSchedule
        Return (objBLschedule.UnlockInspectionByScheduleID(ScheduleId))
    End Function

    ''' <summary>
    ''' The caller sends the observation, inspection date, checklist and technician result it
    ''' currently holds. The business layer compares them with the stored schedule data and returns
    ''' True or False.
    ''' </summary>
    Public Function CheckChangeInObservationDateOrStatus(scheduleId As Integer, observation As String, inspectionDate As Date, checklistId As Integer, technicianResult As String) As Boolean Implements ServiceContract.IPropertyInspector.CheckChangeInObservationDateOrStatus
        Dim objBLCheckListExecution As New PI.Business.BLCheckListExecutions
        Return (objBLCheckListExecution.CheckChangeInObservationDateOrStatus(scheduleId, observation, inspectionDate, checklistId, technicianResult))
    End Function


    ''' <summary>
    ''' This method is also Public because it has no modifier. errorCode is ByRef and is filled in
    ''' by the business call. If that call throws instead, errorCode is not used to report the
    ''' failure; the exception becomes a fault in the Catch below.
    ''' </summary>
    Function UpdateCloneInspectionStatus(ScheduleId As Integer, ByRef errorCode As String) As Boolean Implements ServiceContract.IPropertyInspector.UpdateCloneInspectionStatus
        Try
            Dim objBLLookUps As New BLCheckListExecution
            Return (objBLLookUps.UpdateCloneInspectionStatus(ScheduleId, errorCode))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "UpdateCloneInspectionStatus")
        End Try
    End Function

#Region "User Group"
    ''' <summary>
    ''' The service name GetUsersGroupbyID maps to the business method GetUserGroupbyID. The fault
    ''' tag uses the service name, so error reports match the operation the client called.
    ''' </summary>
    Public Function GetUsersGroupbyID(ByVal ID As Long) As PI.Entity.UserGroup Implements ServiceContract.IPropertyInspector.GetUsersGroupbyID
        Try
            Dim blUserGroup As New BLUserGroup
            Return (blUserGroup.GetUserGroupbyID(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetUsersGroupbyID")
        End Try
    End Function

    ''' <summary>
    ''' RecordCount is ByRef and receives the total number of matching groups, while the list holds
    ''' only the page chosen by jtStartIndex and jtPageSize. Search and BusinessVerticalId narrow
    ''' both values.
    ''' </summary>
    Public Function GetAllUsersGroupPaging(ByVal BusinessVerticalId As Long, ByVal Search As String, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.UserGroup) Implements ServiceContract.IPropertyInspector.GetAllUsersGroupPaging
        Try
            Dim blUserGroup As New BLUserGroup
            Return (blUserGroup.GetAllUserGroupPaging(BusinessVerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllUsersGroupPaging")
        End Try
    End Function

    ''' <summary>
    ''' Returns the Long that BLUserGroup.SaveUserGroup produces for the saved group, passed back to
    ''' the caller unchanged.
    ''' </summary>
    Public Function SaveUsersGroup(obj As PI.Entity.UserGroup) As Long Implements ServiceContract.IPropertyInspector.SaveUsersGroup
        Try
            Dim blUserGroup As New BLUserGroup
            Return (blUserGroup.SaveUserGroup(obj))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveUsersGroup")
        End Try

    End Function

    ''' <summary>
    ''' The Boolean delete result is relayed. Unexpected errors become an ExceptionContainer fault
    ''' instead of a False result.
    ''' </summary>
    Public Function DeleteUsersGroup(ByVal ID As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteUsersGroup
        Try
            Dim blUserGroup As New BLUserGroup
            Return (blUserGroup.DeleteUserGroup(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteUsersGroup")
        End Try
    End Function
#End Region

#Region "CorrectiveActionGroup"
    ''' <summary>
    ''' Corrective action groups get only the save operation in this region. The get and delete
    ''' operations for groups are grouped under the Corrective Action region below.
    ''' </summary>
    Public Function SaveCorrectiveActionGroup(ByVal objdata As PI.Entity.CorrectiveActionsGroup) As Long Implements ServiceContract.IPropertyInspector.SaveCorrectiveActionGroup
        Try
            Dim blCorrectiveActionsGroup As New BLCorrectiveActionsGroup
            Return (blCorrectiveActionsGroup.SaveCorrectiveActionGroup(objdata))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCorrectiveActionGroup")
        End Try
    End Function

#End Region

#Region "Corrective Action"
    ''' <summary>
    ''' ProductId, CorrectiveActionGroupId and GroupType scope the search before paging. RecordCount
    ''' comes back ByRef with the total match count for that scope.
    ''' </summary>
    Public Function GetAllCorrectiveActionPaging(ByVal ProductId As Integer, ByVal CorrectiveActionGroupId As Integer, ByVal GroupType As String, ByVal Search As String,
                                           ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.CorrectiveActions) Implements ServiceContract.IPropertyInspector.GetAllCorrectiveActionPaging
        Try
            Dim blCorrectiveActions As New BLCorrectiveActions
            Return (blCorrectiveActions.GetAllCorrectiveActionsPaging(ProductId, CorrectiveActionGroupId, GroupType, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllCorrectiveActionPaging")
        End Try
    End Function

    ''' <summary>
    ''' Uses BLCorrectiveActionsGroup, the same class as the save operation, so a group written
    ''' there can be read back by its Integer Id here.
    ''' </summary>
    Public Function GetCorrectiveActionGroup(ByVal Id As Integer) As PI.Entity.CorrectiveActionsGroup Implements ServiceContract.IPropertyInspector.GetCorrectiveActionGroup
        Try
            Dim blCorrectiveActionsGroup As New BLCorrectiveActionsGroup
            Return (blCorrectiveActionsGroup.GetCorrectiveActionGroup(Id))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCorrectiveActionGroup")
        End Try
    End Function


    ''' <summary>
    ''' Deletes a group by Integer Id. Errors are turned into a fault tagged
    ''' DeleteCorrectiveActionGroup.
    ''' </summary>
    Public Function DeleteCorrectiveActionGroup(ByVal Id As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteCorrectiveActionGroup
        Try
            Dim blCorrectiveActionsGroup As New BLCorrectiveActionsGroup
            Return (blCorrectiveActionsGroup.DeleteCorrectiveActionGroup(Id))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCorrectiveActionGroup")
        End Try
    End Function

    ''' <summary>
    ''' The service name GetCorrectiveAction maps to the plural business method
    ''' GetCorrectiveActions. It still returns a single entity for one Id.
    ''' </summary>
    Public Function GetCorrectiveAction(ByVal Id As Integer) As PI.Entity.CorrectiveActions Implements ServiceContract.IPropertyInspector.GetCorrectiveAction
        Try
            Dim blCorrectiveAction As New BLCorrectiveActions
            Return (blCorrectiveAction.GetCorrectiveActions(Id))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetCorrectiveAction")
        End Try
    End Function
    ''' <summary>
    ''' groupType and productId are sent with the entity, so the business layer can place the action
    ''' without a separate lookup. The Long result is relayed as is.
    ''' </summary>
    Public Function SaveCorrectiveAction(ByVal objdata As PI.Entity.CorrectiveActions, ByVal groupType As String, ByVal productId As Integer) As Long Implements ServiceContract.IPropertyInspector.SaveCorrectiveAction
        Try
            Dim blCorrectiveActions As New BLCorrectiveActions
            Return (blCorrectiveActions.SaveCorrectiveActions(objdata, groupType, productId))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveCorrectiveAction")
        End Try
    End Function

    ''' <summary>
    ''' Relays the Boolean from BLCorrectiveActions.DeleteCorrectiveActions. Failures become a fault
    ''' tagged DeleteCorrectiveAction.
    ''' </summary>
    Public Function DeleteCorrectiveAction(ByVal Id As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteCorrectiveAction
        Try
            Dim blCorrectiveActions As New BLCorrectiveActions
            Return (blCorrectiveActions.DeleteCorrectiveActions(Id))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteCorrectiveAction")
        End Try
    End Function
#End Region

#Region "LookUp Master"
    ''' <summary>
    ''' Returns every lookup master for the client through GetAllLookUpMaster. There is no paging,
    ''' unlike the lookup values below.
    ''' </summary>
    Public Function GetLookUpMaster(ByVal clientId As Integer) As List(Of PI.Entity.LookUpMaster) Implements ServiceContract.IPropertyInspector.GetLookUpMaster
        Try
            Dim blLookupMaster As New BLLookUpMaster
            Return (blLookupMaster.GetAllLookUpMaster(clientId))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLookUpMaster")
        End Try
    End Function
#End Region

#Region "LookUp Values"
    ''' <summary>
    ''' Faults from this operation are tagged GetLookUpValuesPaging, not the operation name, so
    ''' error logs for it must be searched by that string. RecordCount returns the total number of
    ''' values under LookUpMasterID that match Search.
    ''' </summary>
    Public Function GetAllLookUpValuesPaging(ByVal Search As String, ByVal LookUpMasterID As Long, ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.LookUpValues) Implements ServiceContract.IPropertyInspector.GetAllLookUpValuesPaging
        Try
            Dim blLookUpValues As New BLLookUpValues
            Return (blLookUpValues.GetAllLookUpValuesPaging(Search, LookUpMasterID, jtStartIndex, jtPageSize, jtSorting, RecordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLookUpValuesPaging")
        End Try
    End Function

    ''' <summary>
    ''' Fetches one lookup value by its Long ID. The same ID is used by the delete operation.
    ''' </summary>
    Public Function GetLookUpValuesbyID(ByVal ID As Long) As PI.Entity.LookUpValues Implements ServiceContract.IPropertyInspector.GetLookUpValuesbyID
        Try
            Dim blLookUpValues As New BLLookUpValues
            Return (blLookUpValues.GetLookUpValuesbyID(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetLookUpValuesbyID")
        End Try
    End Function

    ''' <summary>
    ''' Faults here are tagged SaveLookUpValues, which differs in case from the operation name
    ''' SaveLookupValues. Keep this in mind when matching logs with text searches that are
    ''' case-sensitive.
    ''' </summary>
    Public Function SaveLookupValues(ByVal obj As PI.Entity.LookUpValues) As Long Implements ServiceContract.IPropertyInspector.SaveLookupValues
        Try
            Dim blLookUpValues As New BLLookUpValues
            Return (blLookUpValues.SaveLookUpValues(obj))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveLookUpValues")
        End Try

    End Function

    ''' <summary>
    ''' Removes a lookup value by ID and returns the Boolean from BLLookUpValues.DeleteLookUpValues.
    ''' </summary>
    Public Function DeletePILookUpValues(ByVal ID As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeletePILookUpValues
        Try
            Dim blLookUpValues As New BLLookUpValues
            Return (blLookUpValues.DeleteLookUpValues(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeletePILookUpValues")
        End Try
    End Function
#End Region

#Region "Notification"
    ''' <summary>
    ''' FromDate and ToDate are nullable, so a client can leave either end of the date range open.
    ''' Null values are passed unchanged, which means the meaning of an open bound is set by
    ''' BLNotifications. Status and Search filter further before paging.
    ''' </summary>
    Public Function GetAllNotificationPaging(ClientId As Integer, VerticalId As Long, FromDate As Date?, ToDate As Date?, Search As String, _
                                             Status As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, _
                                             ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Notifications) Implements ServiceContract.IPropertyInspector.GetAllNotificationPaging
        Try
            Return (New PI.Business.BLNotifications().GetAllNotificationsPaging(ClientId, VerticalId, FromDate, ToDate, Search, Status, jtStartIndex, _
                                                                                jtPageSize, jtSorting, RecordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllNotificationPaging")
        End Try
    End Function
    ''' <summary>
    ''' Sends the recipient EmployeeId, the text, the sending LoginUserId and the client and
    ''' vertical scope in one call. The Long it returns comes from
    ''' BLNotifications.InsertNotification.
    ''' </summary>
    Public Function InsertNotification(EmployeeId As Integer, Title As String, Message As String, LoginUserId As Integer, clientId As Integer, verticalId As Long) As Long Implements ServiceContract.IPropertyInspector.InsertNotification
        Try
            Return (New PI.Business.BLNotifications().InsertNotification(EmployeeId, Title, Message, LoginUserId, clientId, verticalId))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "InsertNotification")
        End Try
    End Function
#End Region

#Region "Response Type"
    ''' <summary>
    ''' Like the other paging operations, it returns one page, and the total count goes back through
    ''' RecordCount. The results are scoped by ClientId and VerticalId.
    ''' </summary>
    Public Function GetAllResponseTypePaging(ByVal ClientId As Integer, ByVal VerticalId As Long, _
                                             ByVal Search As String, _
                                             ByVal jtStartIndex As Integer, ByVal jtPageSize As Integer, ByVal jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.ResponseType) Implements ServiceContract.IPropertyInspector.GetAllResponseTypePaging
        Try
            Dim blResponseType As New BLResponseType()
            Return (blResponseType.GetAllResponseTypePaging(ClientId, VerticalId, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetAllResponseTypePaging")
        End Try
    End Function

    ''' <summary>
    ''' The service name GetResponseType maps to the business method GetResponseTypebyID. The
    ''' Integer ID is the same kind of key that DeleteResponseType accepts.
    ''' </summary>
    Public Function GetResponseType(ByVal ID As Integer) As PI.Entity.ResponseType Implements ServiceContract.IPropertyInspector.GetResponseType
        Try
            Dim blResponseType As New BLResponseType()
            Return (blResponseType.GetResponseTypebyID(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "GetResponseType")
        End Try
    End Function

    ''' <summary>
    ''' Returns an Integer, while the user group, corrective action and lookup value saves return
    ''' Long. Code that handles the result of every save operation must allow for both types.
    ''' </summary>
    Public Function SaveResponseType(ByVal ClientId As Integer, ByVal VerticalId As Long, ByVal objData As PI.Entity.ResponseType) As Integer Implements ServiceContract.IPropertyInspector.SaveResponseType
        Try
            Dim blResponseType As New BLResponseType()
            Return (blResponseType.SaveResponseType(ClientId, VerticalId, objData))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "SaveResponseType")
        End Try
    End Function

    ''' <summary>
    ''' Deletes by Integer ID and relays the Boolean. Unexpected errors become a fault tagged
    ''' DeleteResponseType.
    ''' </summary>
    Public Function DeleteResponseType(ByVal ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteResponseType
        Try
            Dim blResponseType As New BLResponseType()
            Return (blResponseType.DeleteResponseType(ID))
        Catch ex As WebFaultException(Of ExceptionContainer)
            Throw ex
        Catch ex As Exception
            Throw ExceptionContainer.PIException(ex, "DeleteResponseType")
        End Try
    End Function

#End Region

#Region "Password"

    <OperationContract()>
    Public Function GenerateEncryptedPassword(ByVal passwordLength As Integer) As String Implements ServiceContract.IPropertyInspector.GenerateEncryptedPassword

        ' Uses a Shared call on GenericUtilities instead of creating a BL instance. passwordLength
        ' is forwarded unchecked, so zero or negative lengths are handled however GeneratePassword
        ' handles them. The result is relayed as the string the utility produces.
        Return GenericUtilities.GeneratePassword(passwordLength)

    End Function

#End Region

#Region "Tag Group"

    ''' <summary>
    ''' BLTagGroup plays two roles here. clientEntity carries the data, and a separate new
    ''' BLTagGroup performs the insert on it. The tag type and tag regions below use the same
    ''' arrangement.
    ''' </summary>
    Public Function InsertTagGroup(clientEntity As BLTagGroup) As String Implements ServiceContract.IPropertyInspector.InsertTagGroup
        Return New BLTagGroup().InsertTagGroup(clientEntity)

    End Function
    ''' <summary>
    ''' The update follows the same two-instance pattern, and the String result is relayed
    ''' unchanged.
    ''' </summary>
    Public Function UpdateTagGroup(clientEntity As BLTagGroup) As String Implements ServiceContract.IPropertyInspector.UpdateTagGroup
        Return New BLTagGroup().UpdateTagGroup(clientEntity)

    End Function
    ''' <summary>
    ''' The ID is Long here, while CheckDuplicationForTagGroup takes an Integer TagGroupId. The two
    ''' operations therefore accept different ID ranges.
    ''' </summary>
    Public Function GetTagGroup(TagGroupID As Long) As BLTagGroup Implements ServiceContract.IPropertyInspector.GetTagGroup
        Return New BLTagGroup().GetTagGroup(TagGroupID)

    End Function
    ''' <summary>
    ''' Deletes by Long ID and returns the business layer's String result. No Try block surrounds
    ''' the call in any of the tag regions.
    ''' </summary>
    Public Function DeleteTagGroup(TagGroupID As Long) As String Implements ServiceContract.IPropertyInspector.DeleteTagGroup
        Return New BLTagGroup().DeleteTagGroup(TagGroupID)

    End Function
    ''' <summary>
    ''' Passes the description together with the group's own ID, so the business check can tell an
    ''' edit of the same group apart from a real duplicate. It returns an Integer count or code.
    ''' </summary>
    Public Function CheckDuplicationForTagGroup(description As String, TagGroupId As Integer) As Integer Implements ServiceContract.IPropertyInspector.CheckDuplicationForTagGroup
        Return New BLTagGroup().CheckDuplicationForTagGroup(description, TagGroupId)

    End Function
    ''' <summary>
    ''' recordCount is an Integer ByRef here, while the other paging operations in this class use
    ''' Long. filterCondition and Sorting are strings passed straight to the business layer.
    ''' </summary>
    Public Function GetPagingTagGroup(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As System.Collections.Generic.List(Of BLTagGroup) Implements ServiceContract.IPropertyInspector.GetPagingTagGroup
        Return New BLTagGroup().GetPagingTagGroup(pageIndex, pageSize, recordCount, filterCondition, Sorting)

    End Function
    ''' <summary>
    ''' Returns every tag group with no paging, as an alternative to GetPagingTagGroup.
    ''' </summary>
    Public Function GetAllTagGroup() As System.Collections.Generic.List(Of BLTagGroup) Implements ServiceContract.IPropertyInspector.GetAllTagGroup
        Return New BLTagGroup().GetAllTagGroup()

    End Function

#End Region

#Region "TagType"
    ''' <summary>
    ''' Follows the tag group pattern: clientEntity holds the data, and a new BLTagType instance
    ''' does the insert.
    ''' </summary>
    Public Function InsertTagType(clientEntity As BLTagType) As String Implements ServiceContract.IPropertyInspector.InsertTagType
        Return New BLTagType().InsertTagType(clientEntity)

    End Function
    Public Function UpdateTagType(clientEntity As BLTagType) As String Implements ServiceContract.IPropertyInspector.UpdateTagType
        Return New BLTagType().UpdateTagType(clientEntity)

    End Function
    ''' <summary>
    ''' Reads a tag type by Long ID. CheckDuplicationForTagType below takes its ID as an Integer.
    ''' </summary>
    Public Function GetTagType(TagTypeID As Long) As BLTagType Implements ServiceContract.IPropertyInspector.GetTagType
        Return New BLTagType().GetTagType(TagTypeID)

    End Function
    Public Function DeleteTagType(TagTypeID As Long) As String Implements ServiceContract.IPropertyInspector.DeleteTagType
        Return New BLTagType().DeleteTagType(TagTypeID)

    End Function
    ''' <summary>
    ''' The description and the current TagTypeId let the business layer skip the record being
    ''' edited when it looks for duplicates.
    ''' </summary>
    Public Function CheckDuplicationForTagType(description As String, TagTypeId As Integer) As Integer Implements ServiceContract.IPropertyInspector.CheckDuplicationForTagType
        Return New BLTagType().CheckDuplicationForTagType(description, TagTypeId)

    End Function
    ''' <summary>
    ''' recordCount is ByRef Integer, matching the tag group paging but not the Long counts used
    ''' elsewhere.
    ''' </summary>
    Public Function GetPagingTagType(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As System.Collections.Generic.List(Of BLTagType) Implements ServiceContract.IPropertyInspector.GetPagingTagType
        Return New BLTagType().GetPagingTagType(pageIndex, pageSize, recordCount, filterCondition, Sorting)

    End Function
    ''' <summary>
    ''' Returns all tag types with no paging or filtering.
    ''' </summary>
    Public Function GetAllTagType() As System.Collections.Generic.List(Of BLTagType) Implements ServiceContract.IPropertyInspector.GetAllTagType
        Return New BLTagType().GetAllTagType()

    End Function
#End Region

#Region "Tag"
    ''' <summary>
    ''' Follows the same pattern as tag groups and tag types. This region has no duplication check
    ''' or list-all operation, so any uniqueness rule for tags is enforced only inside BLTag.
    ''' </summary>
    Public Function InsertTag(clientEntity As BLTag) As String Implements ServiceContract.IPropertyInspector.InsertTag
        Return New BLTag().InsertTag(clientEntity)

    End Function
    Public Function UpdateTag(clientEntity As BLTag) As String Implements ServiceContract.IPropertyInspector.UpdateTag
        Return New BLTag().UpdateTag(clientEntity)

    End Function
    Public Function GetTag(TagID As Long) As BLTag Implements ServiceContract.IPropertyInspector.GetTag
        ' Reads one tag by Long ID, using the same ID type as DeleteTag.
        Return New BLTag().GetTag(TagID)

    End Function
    Public Function DeleteTag(TagID As Long) As String Implements ServiceContract.IPropertyInspector.DeleteTag
        Return New BLTag().DeleteTag(TagID)

    End Function
    ''' <summary>
    ''' Pages tags using filterCondition and Sorting. The total match count goes back through the
    ''' ByRef Integer recordCount.
    ''' </summary>
    Public Function GetPagingTag(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As System.Collections.Generic.List(Of BLTag) Implements ServiceContract.IPropertyInspector.GetPagingTag
        Return New BLTag().GetPagingTag(pageIndex, pageSize, recordCount, filterCondition, Sorting)

    End Function
#End Region

End Class
