' Implements the IPropertyInspector service operations, grouped by region: address types, scales,
' image types, images, observations and their details, corrective actions, project attributes,
' service types, projects, report templates, entities and establishments. Nearly every method is a
' single-line pass-through that hands its arguments unchanged to a business-layer class and
' returns that class's result as is. The business class is reached either through a Shared member
' or through a new instance built for that one call. This part of the class declares no fields, so
' no state carries over between operations here. ByRef arguments such as recordCount, messageKey,
' fieldKey and dataCount go straight to the business layer, so the values it writes reach the
' caller. InsertPIEntity chains two business calls, and GetEntityPagingData and
' GetEstablishmentPagingData write a log entry after fetching.
Imports TELTATRA.ServiceContract
Imports TELTATRA.Business
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Data.SqlClient
Imports PI.Logging

Partial Public Class PropertyInspector
    Implements IPropertyInspector
#Region "PI Address Type"
    ''' <summary>
    ''' Returns exactly the list BLPIAddressType.FilterPIAddressType produces for the description,
    ''' including Nothing if that is what it gives back.
    ''' </summary>
    Public Function FilterPIAddressType(ByVal pDescription As String) As List(Of BLPIAddressType) Implements ServiceContract.IPropertyInspector.FilterPIAddressType
        Dim PIAddressTypeEntityList As List(Of BLPIAddressType) = Nothing
        ' The Nothing set on the declaration is always overwritten here before the return, so it
        ' never reaches the caller.
        PIAddressTypeEntityList = BLPIAddressType.FilterPIAddressType(pDescription)
        Return PIAddressTypeEntityList
    End Function
    ''' <summary>
    ''' Forwards the description and pId unchanged to the Shared duplicate check and passes its
    ''' Integer result through without interpreting it.
    ''' </summary>
    Public Function CheckDuplicationPIAddressType(ByVal pDescription As String, ByVal pId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationPIAddressType
        Return BLPIAddressType.CheckDuplicationPIAddressType(pDescription, pId)
    End Function
    ''' <summary>
    ''' pageIndex, pageSize, filterCondition and Sorting are forwarded as received, with no defaults
    ''' added, so an empty filter or sort string reaches BLPIAddressType as sent. recordCount is
    ''' ByRef, so the total the business layer stores in it is visible to the caller after the call.
    ''' </summary>
    Public Function GetPagingAddressType(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String, ByVal Sorting As String) As System.Collections.Generic.List(Of Business.BLPIAddressType) Implements IPropertyInspector.GetPagingAddressType
        Return BLPIAddressType.GetPagingAddressType(pageIndex, pageSize, recordCount, filterCondition, Sorting)
    End Function

#End Region

#Region "Scale Management"

    ''' <summary>
    ''' Scale operations call Shared members of BLScale directly, so unlike the image-type region no
    ''' business object is created per call.
    ''' </summary>
    Public Function GetAllScale() As List(Of BLScale) Implements IPropertyInspector.GetAllScale
        Return BLScale.GetAllScale()
    End Function

    ''' <summary>
    ''' Hands the whole BLScale entity to the business layer and returns its string result without
    ''' inspecting it. No exception is caught in this class, so a failure below reaches the caller
    ''' unchanged.
    ''' </summary>
    Public Function InsertScale(ByVal scaleEntity As BLScale) As String Implements IPropertyInspector.InsertScale
        Return BLScale.InsertScale(scaleEntity)
    End Function

    ''' <summary>
    ''' Same shape as InsertScale; the entity is forwarded and the string result is returned
    ''' untouched.
    ''' </summary>
    Public Function UpdateScale(ByVal scaleEntity As BLScale) As String Implements IPropertyInspector.UpdateScale
        Return BLScale.UpdateScale(scaleEntity)
    End Function

    ''' <summary>
    ''' ScaleId is a Long here and in DeleteScale, while the duplicate check below takes an Integer
    ''' id, so the same key is passed with different widths depending on the operation.
    ''' </summary>
    Public Function GetScale(ScaleId As Long) As List(Of BLScale) Implements IPropertyInspector.GetScale
        Return BLScale.GetScale(ScaleId)
    End Function

    ''' <summary>
    ''' Returns the string from BLScale.DeleteScale unchanged.
    ''' </summary>
    Public Function DeleteScale(ScaleId As Long) As String Implements IPropertyInspector.DeleteScale
        Return BLScale.DeleteScale(ScaleId)
    End Function

    ''' <summary>
    ''' The description is forwarded without trimming or case handling; any matching rules belong to
    ''' BLScale.FilterScale.
    ''' </summary>
    Public Function FilterScale(description As String) As List(Of BLScale) Implements IPropertyInspector.FilterScale
        Return BLScale.FilterScale(description)
    End Function

    ''' <summary>
    ''' p_DupRest is a ByRef Char, so a character the business layer sets comes back to the caller
    ''' alongside the Integer result. p_ScaleVal is a Decimal and is forwarded without rounding.
    ''' </summary>
    Public Function CheckDuplicationForScale(description As String, p_ScaleVal As Decimal, ScaleId As Integer, ByRef p_DupRest As Char) As Integer Implements IPropertyInspector.CheckDuplicationForScale
        Return BLScale.CheckDuplicationForScale(description, p_ScaleVal, ScaleId, p_DupRest)
    End Function

    ''' <summary>
    ''' Unlike the address-type and image-type paging calls, this one takes no sorting argument.
    ''' Only pageIndex, pageSize and the filter text reach BLScale, and recordCount is filled in by
    ''' reference.
    ''' </summary>
    Public Function GetPagingScale(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLScale) Implements IPropertyInspector.GetPagingScale
        Return BLScale.GetPagingScale(pageIndex, pageSize, recordCount, filterCondition)
    End Function

#End Region

#Region "ImageType Management"

    ''' <summary>
    ''' Each image-type operation constructs a fresh BLImageTypeMaster and calls an instance method
    ''' on it. The object is dropped when the method returns, so nothing loaded in one call is seen
    ''' by the next.
    ''' </summary>
    Public Function GetAllImageType() As List(Of BLImageTypeMaster) Implements IPropertyInspector.GetAllImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.GetAllImageType()
    End Function

    ''' <summary>
    ''' The caller's entity is passed as the argument; the newly constructed BLImageTypeMaster only
    ''' serves as the receiver of the call, not as the data being inserted.
    ''' </summary>
    Public Function InsertImageType(ByVal ImageTypeEntity As BLImageTypeMaster) As String Implements IPropertyInspector.InsertImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.InsertImageType(ImageTypeEntity)
    End Function

    ''' <summary>
    ''' As with insert, the incoming ImageTypeEntity is the data and the new instance is only the
    ''' object the update runs on.
    ''' </summary>
    Public Function UpdateImageType(ByVal ImageTypeEntity As BLImageTypeMaster) As String Implements IPropertyInspector.UpdateImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.UpdateImageType(ImageTypeEntity)
    End Function

    ''' <summary>
    ''' Returns a list even though one id is supplied; an empty or multi-item list comes straight
    ''' from the business layer with no check here.
    ''' </summary>
    Public Function GetImageType(ImageTypeId As Long) As List(Of BLImageTypeMaster) Implements IPropertyInspector.GetImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.GetImageType(ImageTypeId)
    End Function

    ''' <summary>
    ''' ImageTypeId is a Long here but an Integer in CheckDuplicationForImageType below.
    ''' </summary>
    Public Function DeleteImageType(ImageTypeId As Long) As String Implements IPropertyInspector.DeleteImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.DeleteImageType(ImageTypeId)
    End Function

    Public Function FilterImageType(description As String) As List(Of BLImageTypeMaster) Implements IPropertyInspector.FilterImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.FilterImageType(description)
    End Function

    ''' <summary>
    ''' Description and id go to the business layer in that order, and its Integer result is
    ''' returned as is.
    ''' </summary>
    Public Function CheckDuplicationForImageType(description As String, ImageTypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForImageType
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.CheckDuplicationForImageType(description, ImageTypeId)
    End Function

    ''' <summary>
    ''' filterContition is forwarded by position, so its spelling has no effect on the call. Sorting
    ''' comes last, and recordCount is set by reference.
    ''' </summary>
    Public Function GetImageTypeMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal Sorting As String) As System.Collections.Generic.List(Of Business.BLImageTypeMaster) Implements IPropertyInspector.GetImageTypeMasterPagingData
        Dim oImageTypeMasterBusiness As New BLImageTypeMaster()
        Return oImageTypeMasterBusiness.GetImageTypeMasterPagingData(pageIndex, pageSize, recordCount, filterContition, Sorting)
    End Function

#End Region

#Region "Image Management"

    ''' <summary>
    ''' Image operations follow the same fresh-instance pattern, using BLImageMaster.
    ''' </summary>
    Public Function GetAllImage() As List(Of BLImageMaster) Implements IPropertyInspector.GetAllImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.GetAllImage()
    End Function

    ''' <summary>
    ''' Inserts a whole list of images in one call and returns the Long the business layer gives.
    ''' messageKey is ByRef, so any key written below comes back to the caller.
    ''' </summary>
    Public Function InsertImage(ByVal ImageEntity As List(Of BLImageMaster), ByRef messageKey As String) As Long Implements IPropertyInspector.InsertImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.InsertImage(ImageEntity, messageKey)
    End Function

    ''' <summary>
    ''' Takes a single image rather than a list, but shares the Long result and ByRef messageKey
    ''' shape with InsertImage.
    ''' </summary>
    Public Function UpdateImage(ByVal ImageEntity As BLImageMaster, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.UpdateImage(ImageEntity, messageKey)
    End Function

    ''' <summary>
    ''' The single id is forwarded, and the list the business layer builds is returned without a
    ''' count check.
    ''' </summary>
    Public Function GetImage(ImageId As Long) As List(Of BLImageMaster) Implements IPropertyInspector.GetImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.GetImage(ImageId)
    End Function

    Public Function DeleteImage(ImageId As Long) As String Implements IPropertyInspector.DeleteImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.DeleteImage(ImageId)
    End Function

    ''' <summary>
    ''' The description passes through untouched to BLImageMaster.FilterImage.
    ''' </summary>
    Public Function FilterImage(description As String) As List(Of BLImageMaster) Implements IPropertyInspector.FilterImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.FilterImage(description)
    End Function

    Public Function CheckDuplicationForImage(description As String, ImageId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForImage
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.CheckDuplicationForImage(description, ImageId)
    End Function

    ''' <summary>
    ''' Returns a newly constructed BLImageMaster without calling any of its methods, so the caller
    ''' receives whatever state its constructor sets up.
    ''' </summary>
    Public Function ImageExecution() As BLImageMaster Implements IPropertyInspector.ImageExecution
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness

    End Function
    ''' <summary>
    ''' Builds and returns a new empty List(Of BLImageMaster) with no business call, so its count is
    ''' always zero.
    ''' </summary>
    Public Function ImageExecutions() As List(Of BLImageMaster) Implements IPropertyInspector.ImageExecutions
        Dim ImageMasterList As New List(Of BLImageMaster)
        Return ImageMasterList
    End Function

    ''' <summary>
    ''' Takes no sorting argument, in contrast to GetImageTypeMasterPagingData; recordCount is
    ''' filled by reference.
    ''' </summary>
    Public Function GetImageMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As System.Collections.Generic.List(Of Business.BLImageMaster) Implements IPropertyInspector.GetImageMasterPagingData
        Dim oImageMasterBusiness As New BLImageMaster()
        Return oImageMasterBusiness.GetImageMasterPagingData(pageIndex, pageSize, recordCount, filterContition)
    End Function

#End Region

#Region "PI Observation Status Management"

    ''' <summary>
    ''' Observation status operations use Shared members of BLObservation and need no instance.
    ''' </summary>
    Public Function InsertObservation(poObservation As BLObservation) As String Implements IPropertyInspector.InsertObservation
        Return BLObservation.InsertObservation(poObservation)
    End Function

    ''' <summary>
    ''' The entity is forwarded and the string result returned unchanged.
    ''' </summary>
    Public Function UpdateObservation(ByVal poObservation As BLObservation) As String Implements IPropertyInspector.UpdateObservation
        Return BLObservation.UpdateObservation(poObservation)
    End Function

    ''' <summary>
    ''' ObservationId is a Long here, while CheckDuplicationForObservation takes an Integer id.
    ''' </summary>
    Public Function GetObservation(ObservationId As Long) As List(Of BLObservation) Implements IPropertyInspector.GetObservation
        Return BLObservation.GetObservation(ObservationId)
    End Function

    ''' <summary>
    ''' Has no Implements clause; it does the actual forwarding to BLObservation.DeleteObservation
    ''' and is reached from the interface through the private DeleteObservation below.
    ''' </summary>
    Public Function DeleteObservationStatus(ObservationStatusID As Long) As String
        Return BLObservation.DeleteObservation(ObservationStatusID)
    End Function

    ''' <summary>
    ''' Although Private, it implements IPropertyInspector.DeleteObservation, so it can only be
    ''' called through an interface reference. It delegates to DeleteObservationStatus, which gives
    ''' interface calls and direct calls one shared path to BLObservation.DeleteObservation.
    ''' </summary>
    Private Function DeleteObservation(ObservationStatusID As Long) As String Implements IPropertyInspector.DeleteObservation
        Return Me.DeleteObservationStatus(ObservationStatusID)
    End Function

    ''' <summary>
    ''' The description is forwarded as is; matching is left to BLObservation.
    ''' </summary>
    Public Function FilterObservation(description As String) As List(Of BLObservation) Implements IPropertyInspector.FilterObservation
        Return BLObservation.FilterObservation(description)
    End Function

    Public Function CheckDuplicationForObservation(description As String, ObservationId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForObservation
        Return BLObservation.CheckDuplicationForObservation(description, ObservationId)
    End Function

    ''' <summary>
    ''' Paged read without a sorting argument; recordCount is ByRef and holds the business layer's
    ''' total after the call.
    ''' </summary>
    Public Function GetPagingObservation(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLObservation) Implements IPropertyInspector.GetPagingObservation
        Return BLObservation.GetPagingObservation(pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' Returns the Boolean from BLObservation unchanged; p_ObserID is a Long.
    ''' </summary>
    Public Function IDExistInCheckListConfiquration(p_ObserID As Long) As Boolean Implements IPropertyInspector.IDExistInCheckListConfiquration
        Return BLObservation.IDExistInCheckListConfiquration(p_ObserID)
    End Function

#End Region

#Region "PI Observation Details Management"

    ''' <summary>
    ''' Insert, update and delete of observation details go through a new BLObservationDetails
    ''' instance, while GetAllObservationDetails and GetObservationDetails call Shared members of
    ''' the same class, so both styles appear in this one region.
    ''' </summary>
    Public Function InsertObservationDetails(poObservation As BLObservationDetails) As String Implements IPropertyInspector.InsertObservationDetails
        Dim obj As New BLObservationDetails
        Return obj.InsertObservationDetails(poObservation)
    End Function

    ''' <summary>
    ''' The new instance is only the receiver; poObservation carries the data being updated.
    ''' </summary>
    Public Function UpdateObservationDetails(ByVal poObservation As BLObservationDetails) As String Implements IPropertyInspector.UpdateObservationDetails
        Dim obj As New BLObservationDetails
        Return obj.UpdateObservationDetails(poObservation)
    End Function

    ''' <summary>
    ''' Shared call keyed by the parent ObservationId, returning every detail list the business
    ''' layer finds.
    ''' </summary>
    Public Function GetAllObservationDetails(ObservationId As Long) As List(Of BLObservationDetails) Implements IPropertyInspector.GetAllObservationDetails
        Return BLObservationDetails.GetAllObservationDetails(ObservationId)
    End Function

    ''' <summary>
    ''' Both the detail id and ObservationID are forwarded in this order; swapping them would hand
    ''' the business layer the wrong ids, since both are Long.
    ''' </summary>
    Public Function DeleteObservationDetails(ObservationDetailID As Long, ObservationID As Long) As String Implements IPropertyInspector.DeleteObservationDetails
        Dim obj As New BLObservationDetails
        Return obj.DeleteObservationDetails(ObservationDetailID, ObservationID)
    End Function

    ''' <summary>
    ''' The contract name GetPagingObservationDetail maps to the instance method
    ''' GetObservationDetailsPagingData. ObservationId comes first, ahead of the paging arguments,
    ''' and recordCount is filled by reference.
    ''' </summary>
    Public Function GetPagingObservationDetail(ObservationId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As System.Collections.Generic.List(Of Business.BLObservationDetails) Implements IPropertyInspector.GetPagingObservationDetail
        Dim oObservationDetails As New BLObservationDetails
        Return oObservationDetails.GetObservationDetailsPagingData(ObservationId, pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' Shared call keyed by the detail id rather than the parent observation id.
    ''' </summary>
    Public Function GetObservationDetails(ObservationDetailId As Long) As List(Of BLObservationDetails) Implements IPropertyInspector.GetObservationDetails
        Return BLObservationDetails.GetObservationDetails(ObservationDetailId)
    End Function

    ''' <summary>
    ''' Returns a Boolean, unlike the Integer duplicate checks in the other regions. StrValue,
    ''' CurrenID and MastObservationId are passed in that order.
    ''' </summary>
    Public Function CheckDuplicateObservations(StrValue As String, CurrenID As Integer, MastObservationId As Integer) As Boolean Implements IPropertyInspector.CheckDuplicateObservations
        Return BLObservationDetails.CheckDuplicateObservations(StrValue, CurrenID, MastObservationId)
    End Function

#End Region

#Region "Corrective Actions"
    ''' <summary>
    ''' Each corrective-action operation creates a new BLCorrectiveActions. GetCorrectiveActions is
    ''' written without parentheses, which Visual Basic treats as a call with no arguments.
    ''' </summary>
    Public Function GetCorrectiveActions() As List(Of BLCorrectiveActions) Implements IPropertyInspector.GetCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.GetCorrectiveActions
    End Function
    ''' <summary>
    ''' The caller's entity is the argument; the fresh instance is only the receiver.
    ''' </summary>
    Public Function InsertCorrectiveActions(ByVal poCorrectiveActions As BLCorrectiveActions) As String Implements IPropertyInspector.InsertCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.InsertCorrectiveActions(poCorrectiveActions)
    End Function
    Public Function UpdateCorrectiveActions(ByVal poCorrectiveActions As BLCorrectiveActions) As String Implements IPropertyInspector.UpdateCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.UpdateCorrectiveActions(poCorrectiveActions)
    End Function
    ''' <summary>
    ''' The id named CorrectiveActionsStatusID is forwarded as the only argument to
    ''' DeleteCorrectiveActions.
    ''' </summary>
    Public Function DeleteCorrectiveActions(ByVal CorrectiveActionsStatusID As Long) As String Implements IPropertyInspector.DeleteCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.DeleteCorrectiveActions(CorrectiveActionsStatusID)
    End Function
    ''' <summary>
    ''' Two-argument duplicate check; the variant below adds a group id.
    ''' </summary>
    Public Function CheckDuplicationForCorrectiveActions(description As String, CorrectiveActionsId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.CheckDuplicationForCorrectiveActions(description, CorrectiveActionsId)
    End Function

    ''' <summary>
    ''' Adds Id_PI_CorrectiveActionsGroup, placed between the description and the record id in the
    ''' forwarded call, so the argument order must match the business method.
    ''' </summary>
    Public Function CheckDuplicationForCorrectiveActionsPI(description As String, Id_PI_CorrectiveActionsGroup As Integer, CorrectiveActionsId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForCorrectiveActionsPI
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.CheckDuplicationForCorrectiveActionsPI(description, Id_PI_CorrectiveActionsGroup, CorrectiveActionsId)
    End Function
    ''' <summary>
    ''' technicianID is forwarded first, ahead of the paging arguments, and recordCount carries the
    ''' total back by reference.
    ''' </summary>
    Public Function GetPagingCorrectiveActions(ByVal technicianID As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLCorrectiveActions) Implements IPropertyInspector.GetPagingCorrectiveActions
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.GetPagingCorrectiveActions(technicianID, pageIndex, pageSize, recordCount, filterCondition)
    End Function

    ''' <summary>
    ''' intPIServiceTypeId is a Long despite its prefix, and it is forwarded unchanged.
    ''' </summary>
    Public Function GetCorrectiveActionsByPIServiceTypeId(ByVal intPIServiceTypeId As Long) As List(Of BLCorrectiveActions) Implements IPropertyInspector.GetCorrectiveActionsByPIServiceTypeId
        Dim oCorrectiveActions As New BLCorrectiveActions
        Return oCorrectiveActions.GetCorrectiveActionsByPIServiceTypeId(intPIServiceTypeId)
    End Function
#End Region

#Region "Project Attributes"

    ''' <summary>
    ''' Project attributes use Shared members of BLProjectAttributes throughout.
    ''' </summary>
    Public Function GetAllProjectAttributes() As List(Of BLProjectAttributes) Implements IPropertyInspector.GetAllProjectAttributes
        Return BLProjectAttributes.GetAllProjectAttributes()
    End Function

    ''' <summary>
    ''' Insert and update both pass the whole entity and return the business layer's string
    ''' untouched.
    ''' </summary>
    Public Function InsertProjectAttribute(ByVal projectattributeEntity As BLProjectAttributes) As String Implements IPropertyInspector.InsertProjectAttribute
        Return BLProjectAttributes.InsertProjectAttribute(projectattributeEntity)
    End Function

    Public Function UpdateProjectAttribute(ByVal projectattributeEntity As BLProjectAttributes) As String Implements IPropertyInspector.UpdateProjectAttribute
        Return BLProjectAttributes.UpdateProjectAttribute(projectattributeEntity)
    End Function

    Public Function GetProjectAttribute(ProjectAttributeId As Long) As List(Of BLProjectAttributes) Implements IPropertyInspector.GetProjectAttribute
        Return BLProjectAttributes.GetProjectAttribute(ProjectAttributeId)
    End Function

    ''' <summary>
    ''' The Long id is forwarded, and the string result is returned as is.
    ''' </summary>
    Public Function DeleteProjectAttribute(ProjectAttributeId As Long) As String Implements IPropertyInspector.DeleteProjectAttribute
        Return BLProjectAttributes.DeleteProjectAttribute(ProjectAttributeId)
    End Function

    Public Function FilterProjectAttribute(description As String) As List(Of BLProjectAttributes) Implements IPropertyInspector.FilterProjectAttribute
        Return BLProjectAttributes.FilterProjectAttribute(description)
    End Function

    ''' <summary>
    ''' The id here is an Integer while get and delete take a Long.
    ''' </summary>
    Public Function CheckDuplicationForProjectAttribute(description As String, ProjectAttributeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForProjectAttribute
        Return BLProjectAttributes.CheckDuplicationForProjectAttribute(description, ProjectAttributeId)
    End Function

    ''' <summary>
    ''' Paged read with no sorting argument; recordCount is ByRef.
    ''' </summary>
    Public Function GetPagingProjectAttributes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterCondition As String) As System.Collections.Generic.List(Of Business.BLProjectAttributes) Implements IPropertyInspector.GetPagingProjectAttributes
        Return BLProjectAttributes.GetPagingProjectAttributes(pageIndex, pageSize, recordCount, filterCondition)
    End Function

#End Region

#Region "Services Settings"
    ''' <summary>
    ''' Service-type operations use Shared members of BLServiceTypes, except GetCargaByExecutionId,
    ''' which builds an instance.
    ''' </summary>
    Public Function GetAllServiceTypes() As List(Of BLServiceTypes) Implements IPropertyInspector.GetAllServiceTypes
        Return BLServiceTypes.GetAllServiceTypes()
    End Function

    Public Function InsertServiceTypes(ByVal serviceTypeEntity As BLServiceTypes) As String Implements IPropertyInspector.InsertServiceTypes
        Return BLServiceTypes.InsertServiceTypes(serviceTypeEntity)
    End Function

    Public Function UpdateServiceTypes(ByVal serviceTypeEntity As BLServiceTypes) As String Implements IPropertyInspector.UpdateServiceTypes
        Return BLServiceTypes.UpdateServiceTypes(serviceTypeEntity)
    End Function

    ''' <summary>
    ''' Sends a list of service types together with one pIServiceID in a single call and returns the
    ''' business layer's string.
    ''' </summary>
    Public Function UpdateServices_PIServiceTypeId(ByVal entity As List(Of BLServiceTypes), pIServiceID As Integer) As String Implements IPropertyInspector.UpdateServices_PIServiceTypeId
        Return BLServiceTypes.UpdateServices_PIServiceTypeId(entity, pIServiceID)
    End Function

    Public Function GetServiceType(ByVal serviceTypeID As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetServiceType
        Return BLServiceTypes.GetServiceType(serviceTypeID)
    End Function

    ''' <summary>
    ''' PIServiceTypeId is forwarded unchanged to the Shared method of the same name.
    ''' </summary>
    Public Function GetPI_ServiceTypeWithUncheckedValueId(PIServiceTypeId As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetPI_ServiceTypeWithUncheckedValueId
        Return BLServiceTypes.GetPI_ServiceTypeWithUncheckedValueId(PIServiceTypeId)
    End Function

    ''' <summary>
    ''' The contract name GetPI_ServiceBYPIServiceId forwards to
    ''' BLServiceTypes.GetPIServicebyServiceId; the names differ, but the single id passes through
    ''' unchanged.
    ''' </summary>
    Public Function GetPI_ServiceBYPIServiceId(ByVal piserviceTypeId As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetPI_ServiceBYPIServiceId
        Return BLServiceTypes.GetPIServicebyServiceId(piserviceTypeId)
    End Function
    Public Function DeleteServiceType(ByVal serviceTypeID As Long) As String Implements IPropertyInspector.DeleteServiceType
        Return BLServiceTypes.DeleteServiceType(serviceTypeID)
    End Function

    ''' <summary>
    ''' Calls the two-argument overload of BLServiceTypes.CheckDuplicationForServiceTypes.
    ''' </summary>
    Public Function CheckDuplicationForServiceTypes(ByVal desServiceType As String, ByVal serviceTypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForServiceTypes
        Return BLServiceTypes.CheckDuplicationForServiceTypes(desServiceType, serviceTypeId)
    End Function

    ''' <summary>
    ''' Calls the three-argument overload of the same business method. Visual Basic picks the
    ''' overload by argument count, so this check and the one above reach different business code.
    ''' The order is description, then PIServiceTypeId, then serviceTypeId.
    ''' </summary>
    Public Function CheckDuplicationForServiceTypesByPIServiceId(desServiceType As String, PIServiceTypeId As Integer, serviceTypeId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForServiceTypesByPIServiceId
        Return BLServiceTypes.CheckDuplicationForServiceTypes(desServiceType, PIServiceTypeId, serviceTypeId)
    End Function

    ''' <summary>
    ''' Sits in the service-type region but forwards to a new BLCheckListConfig, returning the list
    ''' of Long values it produces.
    ''' </summary>
    Public Function SaveShowHideConfiguration(ByVal id As Long, ByVal isActive As Boolean, ByVal checklistId As Integer) As List(Of Long) Implements ServiceContract.IPropertyInspector.SaveShowHideConfiguration
        Return New BLCheckListConfig().SaveShowHideConfiguration(id, isActive, checklistId)
    End Function

    ''' <summary>
    ''' Shared call keyed by service type; the by-execution variant below needs an instance. Both
    ''' return a Decimal.
    ''' </summary>
    Public Function GetCarga(serviceTypeid As Long) As Decimal Implements IPropertyInspector.GetCarga
        Return BLServiceTypes.GetCarga(serviceTypeid)
    End Function
    ''' <summary>
    ''' The local named objBLSchedule is still a BLServiceTypes; ScheduleId is passed to its
    ''' instance method.
    ''' </summary>
    Public Function GetCargaByExecutionId(ScheduleId As Long) As Decimal Implements IPropertyInspector.GetCargaByExecutionId
        Dim objBLSchedule As New BLServiceTypes
        Return objBLSchedule.GetCargaByExecutionId(ScheduleId)
    End Function
    ''' <summary>
    ''' Takes no arguments and returns the Long from the Shared business member.
    ''' </summary>
    Public Function GetMaxServiceId() As Long Implements IPropertyInspector.GetMaxServiceId
        Return BLServiceTypes.GetMaxServiceId()
    End Function

    ''' <summary>
    ''' pObjectId is forwarded, and the list of service types the business layer builds is returned.
    ''' </summary>
    Public Function GetServiceTypeForObject(ByVal pObjectId As Long) As List(Of BLServiceTypes) Implements IPropertyInspector.GetServiceTypeForObject
        Return BLServiceTypes.GetServiceTypeForObject(pObjectId)
    End Function
#End Region

#Region "Projects"

    ''' <summary>
    ''' Project operations call Shared members of BLProjects, plus BLProjectRelatarioType,
    ''' BlProjectSummery and BLProjectObjects for related data.
    ''' </summary>
    Public Function GetAllProjects() As List(Of BLProjects) Implements IPropertyInspector.GetAllProjects
        Return BLProjects.GetAllProjects()
    End Function
    ''' <summary>
    ''' Calls the GetAllProjects overload that takes a Boolean. When the optional argument is
    ''' omitted it defaults to False, so GetAllProjectsWithOutCancelled() forwards
    ''' GetAllProjects(False) rather than the parameterless overload used just above.
    ''' </summary>
    Public Function GetAllProjectsWithOutCancelled(Optional p_booCancelled As Boolean = False) As List(Of BLProjects) Implements IPropertyInspector.GetAllProjectsWithOutCancelled
        Return BLProjects.GetAllProjects(p_booCancelled)
    End Function
    ''' <summary>
    ''' Sends the project and its list of report types together. The result is held in an Int32,
    ''' which is the same type as Integer, and returned unchanged.
    ''' </summary>
    Public Function InsertProjects(ByVal ProjectsEntity As BLProjects, ByVal lstRelatorioType As List(Of BLProjectRelatarioType)) As Integer Implements IPropertyInspector.InsertProjects
        Dim projectId As Int32 = BLProjects.InsertProjects(ProjectsEntity, lstRelatorioType)
        Return projectId
    End Function

    ''' <summary>
    ''' InsertProjectData and UpdateProjectData take no report-type list and return a Long with a
    ''' ByRef messageKey, whereas InsertProjects and UpdateProjects take the list.
    ''' </summary>
    Public Function InsertProjectData(ByVal ProjectsEntity As BLProjects, ByRef messageKey As String) As Long Implements IPropertyInspector.InsertProjectData
        Return BLProjects.InsertProjectsData(ProjectsEntity, messageKey)
    End Function

    ''' <summary>
    ''' Update counterpart of InsertProjects; the entity and the report-type list go together, and a
    ''' string comes back.
    ''' </summary>
    Public Function UpdateProjects(ByVal ProjectsEntity As BLProjects, ByVal lstRelatorioType As List(Of BLProjectRelatarioType)) As String Implements IPropertyInspector.UpdateProjects
        Return BLProjects.UpdateProjects(ProjectsEntity, lstRelatorioType)
    End Function

    Public Function UpdateProjectData(ByVal ProjectsEntity As BLProjects, ByRef messageKey As String) As Long Implements IPropertyInspector.UpdateProjectData
        Return BLProjects.UpdateProjectData(ProjectsEntity, messageKey)
    End Function

    ''' <summary>
    ''' Delete, cancel and reopen each forward only the project id to the matching BLProjects method
    ''' and return its string.
    ''' </summary>
    Public Function DeleteProjects(ProjectsID As Long) As String Implements IPropertyInspector.DeleteProjects
        Return BLProjects.DeleteProjects(ProjectsID)
    End Function

    Public Function CancelProjects(ProjectsID As Long) As String Implements IPropertyInspector.CancelProjects
        Return BLProjects.CancelProjects(ProjectsID)
    End Function
    Public Function ReOpenProjects(ProjectsID As Long) As String Implements IPropertyInspector.ReOpenProjects
        Return BLProjects.ReOpenProjects(ProjectsID)
    End Function
    ''' <summary>
    ''' The Integer id is forwarded with the description, and the Integer result is passed through.
    ''' </summary>
    Public Function CheckDuplicationForProjects(description As String, ProjectsId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForProjects
        Return BLProjects.CheckDuplicationForProjects(description, ProjectsId)
    End Function
    Public Function GetClientsName() As List(Of BLProjects) Implements ServiceContract.IPropertyInspector.GetClientsName
        Return BLProjects.GetClientsName()
    End Function
    ''' <summary>
    ''' GetGastor and GetGastorForPI are separate Shared business methods, each with no arguments.
    ''' </summary>
    Public Function GetGastor() As List(Of BLProjects) Implements IPropertyInspector.GetGastor
        Return BLProjects.GetGastor()
    End Function
    Public Function GetGastorForPI() As List(Of BLProjects) Implements IPropertyInspector.GetGastorForPI
        Return BLProjects.GetGastorForPI()
    End Function
    Public Function GetSynchronizationStatus() As List(Of BLProjects) Implements IPropertyInspector.GetSynchronizationStatus
        Return BLProjects.GetSynchronizationStatus()
    End Function
    ''' <summary>
    ''' Every argument, including the Integer ids and ProjectSyncStatus, is forwarded by position in
    ''' its declared order, so adding or reordering a parameter here must be mirrored in
    ''' BLProjects.FilterProjectBasic. recordCount is ByRef.
    ''' </summary>
    Public Function FilterProjectBasic(ByVal Project As String, ByVal InformcanoCliente As String, ByVal FilterObservation As String, ByVal Mobile As String, ByVal InformcanoTecnicos As String, ByVal TechnicoId As Integer, ByVal GestorCommertialId As Integer, ByVal ClientId As Integer, ByVal RelatorioId As Integer, ByVal ProjectSyncStatus As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As List(Of BLProjects) Implements ServiceContract.IPropertyInspector.FilterProjectBasic
        Return BLProjects.FilterProjectBasic(Project, InformcanoCliente, FilterObservation, Mobile, InformcanoTecnicos, TechnicoId, GestorCommertialId, ClientId, RelatorioId, ProjectSyncStatus, pageIndex, pageSize, recordCount, filterContition)
    End Function
    ''' <summary>
    ''' StartDate and EndDate are forwarded as DateTime values, with no range check here.
    ''' </summary>
    Public Function FilteredProjectForRelatorio(ByVal Project As String, ByVal ClientId As Integer, ByVal StartDate As DateTime, ByVal EndDate As DateTime) As List(Of BLProjects) Implements ServiceContract.IPropertyInspector.FilteredProjectForRelatorio
        Return BLProjects.FilteredProjectForRelatorio(Project, ClientId, StartDate, EndDate)
    End Function
    Public Function GetClientId(ProjectId As Integer) As Integer Implements IPropertyInspector.GetClientId
        Return BLProjects.GetClientId(ProjectId)
    End Function
    ''' <summary>
    ''' Returns the Long from BLProjects.CloseProject unchanged.
    ''' </summary>
    Public Function CloseProject(ProjectId As Integer) As Long Implements IPropertyInspector.CloseProject
        Return BLProjects.CloseProject(ProjectId)
    End Function
    ''' <summary>
    ''' Returns the Boolean from the Shared business check without further logic.
    ''' </summary>
    Public Function CheckAllReportDelivered(ProjectId As Integer) As Boolean Implements IPropertyInspector.CheckAllReportDelivered
        Return BLProjects.CheckAllReportDelivered(ProjectId)
    End Function
    ''' <summary>
    ''' Report types for a project come from BLProjectRelatarioType, not BLProjects.
    ''' </summary>
    Public Function GetProjectRelatorioType(ProjectId As Integer) As List(Of BLProjectRelatarioType) Implements IPropertyInspector.GetProjectRelatorioType
        Return BLProjectRelatarioType.GetProjectRelatorioType(ProjectId)
    End Function
    ''' <summary>
    ''' Forwards the source project id and the new name, and returns the Long from
    ''' BLProjects.InsertCopyofProjects.
    ''' </summary>
    Public Function InsertCopyofProjects(ByVal ProjectId As Integer, ByVal NewProjectName As String) As Long Implements IPropertyInspector.InsertCopyofProjects
        Return BLProjects.InsertCopyofProjects(ProjectId, NewProjectName)
    End Function
    ''' <summary>
    ''' Summary rows come from the separate business class BlProjectSummery.
    ''' </summary>
    Public Function GetAllProjectsSummery(ByVal ProjectId As Integer) As List(Of BlProjectSummery) Implements IPropertyInspector.GetAllProjectsSummery
        Return BlProjectSummery.GetAllProjectsSummery(ProjectId)
    End Function
    ''' <summary>
    ''' This and GetProjectObjectForProjectId both use Shared members of BLProjectObjects keyed by
    ''' ProjectId.
    ''' </summary>
    Public Function GetRelatorioIdOfObjects(ByVal ProjectId As Integer) As List(Of BLProjectObjects) Implements IPropertyInspector.GetRelatorioIdOfObjects
        Return BLProjectObjects.GetRelatorioIdOfObjects(ProjectId)
    End Function

    Public Function GetProjectObjectForProjectId(ProjectId As Integer) As List(Of BLProjectObjects) Implements ServiceContract.IPropertyInspector.GetProjectObjectForProjectId
        Return BLProjectObjects.GetProjectObjectForProjectId(ProjectId)
    End Function

    Public Function UpdateProjectStatus(pProjectId As Integer) As Long Implements IPropertyInspector.UpdateProjectStatus
        Return BLProjects.UpdateProjectStatus(pProjectId)
    End Function

    ''' <summary>
    ''' Paged read with recordCount by reference and no sorting argument.
    ''' </summary>
    Public Function GetProjectsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As System.Collections.Generic.List(Of Business.BLProjects) Implements IPropertyInspector.GetProjectsPagingData
        Return BLProjects.GetProjectsPagingData(pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' ProjectType and GetOption are strings passed through untouched; the values they accept are
    ''' decided by BLProjects.
    ''' </summary>
    Public Function GetProjectObjectByProjectIdAndType(ProjectId As Integer, ProjectType As String, GetOption As String) As Integer Implements ServiceContract.IPropertyInspector.GetProjectObjectByProjectIdAndType
        Return BLProjects.GetProjectObjectByProjectIdAndType(ProjectId, ProjectType, GetOption)
    End Function

#End Region

#Region "Report Template"

    ''' <summary>
    ''' Calls the Shared member without parentheses, which Visual Basic treats as a call with no
    ''' arguments.
    ''' </summary>
    Public Function GetAllRelatorioTemplatesIfCustom() As List(Of BLRelatorioTemplate) Implements ServiceContract.IPropertyInspector.GetAllRelatorioTemplatesIfCustom
        Return BLRelatorioTemplate.GetAllRelatorioTemplatesIfCustom
    End Function

    ''' <summary>
    ''' Despite the contract name, this forwards to BLRelatorioTemplate.GetRelatorioTemplates with
    ''' productId and checklistID.
    ''' </summary>
    Public Function GetRelatorioTemplatesIfCustom(ByVal productId As Integer, ByVal checklistID As Integer) As List(Of BLRelatorioTemplate) Implements ServiceContract.IPropertyInspector.GetRelatorioTemplatesIfCustom
        Return BLRelatorioTemplate.GetRelatorioTemplates(productId, checklistID)
    End Function


    ''' <summary>
    ''' The Integer service-type id is forwarded to the Shared template lookup.
    ''' </summary>
    Public Function GetRelatorioTemplateByPIServiceTypeId(ByVal intPIServiceTypeId As Integer) As List(Of BLRelatorioTemplate) Implements IPropertyInspector.GetRelatorioTemplateByPIServiceTypeId
        Return BLRelatorioTemplate.GetRelatorioTemplateByPIServiceTypeId(intPIServiceTypeId)
    End Function
    ''' <summary>
    ''' This and the two methods after it create a BLRelatorioTemplate inline and return a
    ''' LookupData list or a Boolean, while the template methods above use Shared members.
    ''' </summary>
    Public Function GetReportTemplates(ByVal productId As Integer, ByVal checklistID As Integer) As List(Of LookupData) Implements ServiceContract.IPropertyInspector.GetReportTemplates
        Return New BLRelatorioTemplate().GetReportTemplates(productId, checklistID)
    End Function
    Public Function GetReportTemplatesByScheduleID(ByVal scheduleID As Int64) As List(Of LookupData) Implements ServiceContract.IPropertyInspector.GetReportTemplatesByScheduleID
        Return New BLRelatorioTemplate().GetReportTemplatesByScheduleID(scheduleID)
    End Function
    Public Function CheckReportTemplateDependencyRecords(ByVal templateId As Integer) As Boolean Implements ServiceContract.IPropertyInspector.CheckReportTemplateDependencyRecords
        Return New BLRelatorioTemplate().CheckReportTemplateDependencyRecords(templateId)
    End Function
#End Region

#Region "Entity Management"
    ''' <summary>
    ''' Designations come from a new BLDesignation instance.
    ''' </summary>
    Public Function GetAllDesignations() As List(Of BLDesignation) Implements ServiceContract.IPropertyInspector.GetAllDesignations
        Dim DesignationBusiness As New BLDesignation()
        Return DesignationBusiness.GetAllDesignations()
    End Function
    ''' <summary>
    ''' To get list of all PI Entities
    ''' </summary>
    ''' <returns>List of PIEntities</returns>
    Public Function GetAllPIEntities() As List(Of BLEntity) Implements IPropertyInspector.GetAllPIEntities
        ' Entity operations build a new BLEntity for each call.
        Dim oBLEntity As New BLEntity
        Return oBLEntity.GetAllPIEntities()

    End Function
    ''' <summary>
    ''' To insert values to PI_Entity
    ''' </summary>
    ''' <param name="pEntityDetails">Values to insert to PI_Entity</param>
    ''' <param name="messageKey">returns validation messagekey</param>
    ''' <param name="fieldKey">returns validation fieldkey</param>
    ''' <returns>Number of records inserted</returns>
    Public Function InsertPIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements IPropertyInspector.InsertPIEntity
        ' recordsInserted holds the Long that InsertPIEntity returns. messageKey and fieldKey are
        ' passed by reference, so any keys written by the business layer reach the caller.
        Dim oBLEntity As New BLEntity
        Dim recordsInserted As Long = oBLEntity.InsertPIEntity(pEntityDetails, messageKey, fieldKey)
        ' Only a positive result triggers the establishment insert; zero or a negative value skips
        ' it and is returned as is. For example, a result of 57 leads to
        ' InsertEstablishment(pEntityDetails, 57), and then 57 is returned.
        If recordsInserted > 0 Then
            ' Reuses the same pEntityDetails with the entity result as the second argument. The
            ' value returned by InsertEstablishment is not kept, and any exception it raises
            ' leaves this method after the entity insert has already run.
            oBLEntity.InsertEstablishment(pEntityDetails, recordsInserted)

        End If

        ' Returns the entity insert result whatever the establishment step did.
        Return recordsInserted
    End Function

    ''' <summary>
    ''' To update records int PI_Entity
    ''' </summary>
    ''' <param name="pEntityDetails">Values to update to PI_Entity</param>
    ''' <param name="messageKey">returns validation messagekey</param>
    ''' <param name="fieldKey">returns validation fieldkey</param>
    ''' <returns>Number of records updated</returns>
    Public Function UpdatePIEntity(pEntityDetails As BLEntity, ByRef messageKey As String, ByRef fieldKey As String) As Long Implements IPropertyInspector.UpdatePIEntity
        ' Passes the ByRef messageKey and fieldKey through, as InsertPIEntity does, but makes no
        ' establishment call.
        Dim oBLEntity As New BLEntity
        Return oBLEntity.UpdatePIEntity(pEntityDetails, messageKey, fieldKey)

    End Function
    ''' <summary>
    ''' Delete single Entity. 
    ''' </summary>
    ''' <param name="pEntityId">Entity ID</param>
    ''' <returns>Number of records deleted</returns>
    Public Function DeletePIEntity(pEntityId As Long) As Long Implements IPropertyInspector.DeletePIEntity
        ' Returns the Long from BLEntity.DeletePIEntity unchanged.
        Dim oBLEntity As New BLEntity
        Return oBLEntity.DeletePIEntity(pEntityId)
    End Function
    ''' <summary>
    ''' Filters and return List of Entities intended for Pagingg
    ''' </summary>
    ''' <param name="pageIndex">Starting index</param>
    ''' <param name="pageSize">size of the record need to be fetched</param>
    ''' <param name="recordCount">Total number of records matching the filter condition</param>
    ''' <param name="filterContition">filter conditions.</param>
    ''' <returns>returns list of entities matching the filter condition and paging criteria</returns>
    Public Function GetEntityPagingData(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, ByVal Sorting As String) As List(Of BLEntity) Implements IPropertyInspector.GetEntityPagingData
        Dim objBLEntity As New BLEntity
        Dim lstBLEntity As List(Of BLEntity)
        ' recordCount is set by this call, so it must run before the logging line below reads it.
        lstBLEntity = objBLEntity.GetEntityPagingData(pageIndex, pageSize, recordCount, filterContition, Sorting)
        ' Logs after the fetch because the total is only known once the paging call returns; a
        ' total of 42 gives the message Record Count : 42. The first argument is 0, and the device
        ' type is WEB.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.WEB, "Entity List", "Record Count : " & recordCount.ToString())
        Return lstBLEntity
    End Function
    ''' <summary>
    ''' To check the Entity in project
    ''' </summary>
    Public Function CheckEntityInProject(ByVal pEntityId As Integer, ByVal pProjectId As Integer) As Long Implements IPropertyInspector.CheckEntityInProject
        Dim oBLEntity As New BLEntity
        ' Returns a Long from BLEntity.CheckEntityInProject even though both ids are Integers.
        Return oBLEntity.CheckEntityInProject(pEntityId, pProjectId)
    End Function
    ''' <summary>
    ''' To check the duplication of PI Entity NIF
    ''' </summary>
    Public Function CheckDuplicationPIEntityForNIF(pEntityNIF As String, pEntityId As Integer, pEntityTypeId As Integer) As Long Implements IPropertyInspector.CheckDuplicationPIEntityForNIF
        Dim oBLEntity As New BLEntity
        ' The NIF, entity id and entity type id are forwarded in that order, and a Long comes
        ' back.
        Return oBLEntity.CheckDuplicationPIEntityForNIF(pEntityNIF, pEntityId, pEntityTypeId)
    End Function
    ''' <summary>
    ''' pEntityType is a single Char. existingRecordCount and pageSize go through unchanged, and
    ''' dataCount is ByRef, so the count the business layer sets returns to the caller.
    ''' </summary>
    Public Function GetAllPIEntitiesNIFSelection(pEntityType As Char, searchText As String, ByVal searchOption As Integer, ByVal existingRecordCount As Integer, ByVal pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEntity) Implements IPropertyInspector.GetAllPIEntitiesNIFSelection
        Dim oBLEntity As New BLEntity
        Return oBLEntity.GetAllPIEntitiesNIFSelection(pEntityType, searchText, searchOption, existingRecordCount, pageSize, dataCount)
    End Function

    ''' <summary>
    ''' The Long type id is forwarded, and the matching list is returned as built.
    ''' </summary>
    Public Function GetAllPIEntitiesByEntityType(pEntityTypeID As Long) As List(Of BLEntity) Implements IPropertyInspector.GetAllPIEntitiesByEntityType
        Dim oBLEntity As New BLEntity
        Return oBLEntity.GetAllPIEntitiesByEntityType(pEntityTypeID)
    End Function

    Public Function GetEntityEmailbyId(pEntityTypeID As Long) As String Implements IPropertyInspector.GetEntityEmailbyId
        ' Names PI.Business.BLEntity by its full namespace, as the methods below also do, rather
        ' than relying on the imports at the top.
        Dim oBLEntity As New PI.Business.BLEntity()
        Return oBLEntity.GetEntityEmailbyId(pEntityTypeID)
    End Function

    ''' <summary>
    ''' Returns a PI.Entity.Entity rather than a business-layer list; ClientId is forwarded
    ''' alongside the entity id.
    ''' </summary>
    Public Function GetEntitybyId(ByVal EntityId As Long, ByVal ClientId As Integer) As PI.Entity.Entity Implements IPropertyInspector.GetEntitybyId
        Dim oBLEntity As PI.Business.BLEntity = New PI.Business.BLEntity
        Return oBLEntity.GetEntitybyId(EntityId, ClientId)
    End Function

    ''' <summary>
    ''' Takes a PI.Entity.Entity with the ClientId and returns the Long the business layer gives.
    ''' </summary>
    Public Function SaveEntity(ByVal objData As PI.Entity.Entity, ByVal ClientId As Integer) As Long Implements IPropertyInspector.SaveEntity
        Dim oBLEntity As PI.Business.BLEntity = New PI.Business.BLEntity
        Return oBLEntity.SaveEntity(objData, ClientId)
    End Function

    'Product Settings
    Public Function GetEntityProductSettingsPaging(ProductID As Integer, EntityID As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Integer) As List(Of PI.Entity.EntityProduct) Implements IPropertyInspector.GetEntityProductSettingsPaging
        ' jtStartIndex, jtPageSize and jtSorting follow ProductID and EntityID in that order, and
        ' RecordCount, last and ByRef, carries the total back.
        Dim oBLEntity As PI.Business.BLEntity = New PI.Business.BLEntity
        Return oBLEntity.GetEntityProductSettingsPaging(ProductID, EntityID, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    End Function

    Public Function SaveEntityProductSetting(objData As PI.Entity.EntityProduct) As Long Implements IPropertyInspector.SaveEntityProductSetting
        Dim oBLEntity As PI.Business.BLEntity = New PI.Business.BLEntity
        Return oBLEntity.SaveEntityProductSetting(objData)
    End Function

    ''' <summary>
    ''' Returns the Boolean from BLEntity.DeleteEntityProductSetting.
    ''' </summary>
    Public Function DeleteEntityProductSetting(ID As Long) As Boolean Implements IPropertyInspector.DeleteEntityProductSetting
        Dim oBLEntity As PI.Business.BLEntity = New PI.Business.BLEntity
        Return oBLEntity.DeleteEntityProductSetting(ID)
    End Function

#End Region

#Region "Establishment Management"
    ''' <summary>
    ''' Establishment operations construct a new BLEstablishment for each call.
    ''' </summary>
    Public Function GetAllEstablishment() As List(Of BLEstablishment) Implements IPropertyInspector.GetAllEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.GetAllEstablishment()

    End Function
    ''' <summary>
    ''' The caller's object is the data; the fresh instance is only the receiver. A Long comes back.
    ''' </summary>
    Public Function InsertEstablishment(pEntityDetails As BLEstablishment) As Long Implements IPropertyInspector.InsertEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.InsertEstablishment(pEntityDetails)
    End Function
    Public Function UpdateEstablishment(pEntityDetails As BLEstablishment) As Long Implements IPropertyInspector.UpdateEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.UpdateEstablishment(pEntityDetails)
    End Function
    Public Function GetEstablishment(pEntityId As Long) As List(Of BLEstablishment) Implements IPropertyInspector.GetEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.GetEstablishment(pEntityId)
    End Function
    ''' <summary>
    ''' The parameter is named pEntityId but is the single id passed to DeleteEstablishment.
    ''' </summary>
    Public Function DeleteEstablishment(pEntityId As Long) As Long Implements IPropertyInspector.DeleteEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.DeleteEstablishment(pEntityId)
    End Function
    ''' <summary>
    ''' The three Boolean flags, EntityId and Searchtext are forwarded in declared order after
    ''' ProjectId, with no filtering here.
    ''' </summary>
    Public Function FilteredEstablishment(ProjectId As Integer, NameofEstablishment As Boolean, Addresses As Boolean, PostalCode As Boolean, EntityId As Integer, Searchtext As String) As System.Collections.Generic.List(Of Business.BLEstablishment) Implements IPropertyInspector.FilteredEstablishment
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.FilteredEstablishment(ProjectId, NameofEstablishment, Addresses, PostalCode, EntityId, Searchtext)
    End Function

    ''' <summary>
    ''' Name, entity id and establishment id are forwarded in that order; the Integer result passes
    ''' through.
    ''' </summary>
    Public Function CheckDuplicationForEstalishmentEntity(EstalishmentName As String, EntityId As Integer, EstablistmentId As Integer) As Integer Implements IPropertyInspector.CheckDuplicationForEstalishmentEntity
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.CheckDuplicationForEstalishmentEntity(EstalishmentName, EntityId, EstablistmentId)
    End Function

    Public Function GetEstablishmentPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String, entityId As Long, ByVal AddressFilter As String, ByVal ValidityDateFilter As String, ByVal nextDateFilter As String, ByVal isValidateDateRange As Boolean?, ByVal strFromDate As String, ByVal strToDate As String) As System.Collections.Generic.List(Of Business.BLEstablishment) Implements IPropertyInspector.GetEstablishmentPagingData
        Dim oBLEstablishment As New BLEstablishment
        ' The list created here is replaced by the business result on the next line, so the
        ' returned list is the one GetEstablishmentPagingData builds.
        Dim lstBLEstablishment As New List(Of BLEstablishment)
        ' isValidateDateRange is a nullable Boolean and may arrive as Nothing; it is passed on as
        ' is, and the date strings are not parsed here.
        lstBLEstablishment = oBLEstablishment.GetEstablishmentPagingData(pageIndex, pageSize, recordCount, filterContition, entityId, AddressFilter, ValidityDateFilter, nextDateFilter, isValidateDateRange, strFromDate, strToDate)
        ' Logged after the call for the same reason as in GetEntityPagingData, but under the label
        ' Object List.
        BLLogging.InsertLogging(0, BaseBusiness.GetCurrentDateTime(), BLLogging.DeviceType.WEB, "Object List", "Record Count : " & recordCount.ToString())
        Return lstBLEstablishment
    End Function

    ''' <summary>
    ''' pPIEntityId comes first, ahead of the paging arguments, and recordCount is ByRef.
    ''' </summary>
    Public Function GetEstablishmentForEntity(pPIEntityId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of Business.BLEstablishment) Implements IPropertyInspector.GetEstablishmentForEntity
        Dim oBLEstablishment As New BLEstablishment
        Return oBLEstablishment.GetEstablishmentForEntity(pPIEntityId, pageIndex, pageSize, recordCount, filterContition)
    End Function

    ''' <summary>
    ''' Sits in the establishment region but is a Shared call on BLProjects.
    ''' </summary>
    Public Function GetClientProjectsPI(ByVal pPIClientId As Integer, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef recordCount As Integer, ByVal filterContition As String) As System.Collections.Generic.List(Of Business.BLProjects) Implements IPropertyInspector.GetClientProjectsPI
        Return BLProjects.GetClientProjectsPI(pPIClientId, pageIndex, pageSize, recordCount, filterContition)
    End Function


    ''' <summary>
    ''' Forwards to BLEstablishment.GetAllEstablishmentProjects, whose name differs from the
    ''' contract member.
    ''' </summary>
    Public Function GetAllEstablishmentForProjects(ByVal pProjectId As Long) As List(Of BLEstablishment) Implements ServiceContract.IPropertyInspector.GetAllEstablishmentForProjects
        Dim obLBLEstablishment As New BLEstablishment
        Return obLBLEstablishment.GetAllEstablishmentProjects(pProjectId)
    End Function
    ''' <summary>
    ''' Establishment id and asset number are forwarded, and the Boolean comes back unchanged.
    ''' </summary>
    Public Function CheckUniqueValidationForAssetNumber(establishmentId As Integer, assetNumber As String) As Boolean Implements ServiceContract.IPropertyInspector.CheckUniqueValidationForAssetNumber
        Dim obLBLEstablishment As New BLEstablishment
        Return obLBLEstablishment.CheckUniqueValidationForAssetNumber(establishmentId, assetNumber)
    End Function
    Public Function GetEstablishmentEmailbyId(pEntityTypeID As Long) As String Implements IPropertyInspector.GetEstablishmentEmailbyId
        ' Uses PI.Business.BLObject, not BLEstablishment, even though the local is named
        ' oBLEntity.
        Dim oBLEntity As New PI.Business.BLObject()
        Return oBLEntity.GetEstablishmentEmailbyId(pEntityTypeID)
    End Function
#End Region

End Class
