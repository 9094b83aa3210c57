' Exposes checklist-configuration and lookup-table operations as members of the PropertyInspector
' service class, each implementing an IPropertyInspector contract operation. The areas covered are
' Natureza, gas types, documents, report-template and document links, checklist levels, questions
' and answers, repeat-question groups and request types. Every member creates a new business-layer
' object for that one call, passes its arguments through and returns the result, so this part of
' the class keeps no state between calls and needs no call order. Most members use a two-stage
' handler: faults that already carry an ExceptionContainer pass through, and any other exception
' is wrapped by ExceptionContainer.PIException with the operation name. The checklist members
' without a Try let business-layer exceptions escape as thrown.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.ServiceModel.Activation
Imports System.Collections.Generic

Imports CH.Business
Imports CH.ServiceContract

Imports PI.Entity
Imports PI.Business
Imports PI.Business.Internal_Tables
Imports PI.Logging
Imports PI.Data
Imports PI.Utilities
Imports PI.Feedback.Business
Imports PI.TranslationLayer
Imports PI.EscalationBusiness
Imports PI.WordReport

Imports TaskManager

Partial Public Class PropertyInspector

#Region "BLNatura"

  ''' <summary>
  ''' Returns one page of Natureza rows for a client, filtered by Search and ordered by jtSorting.
  ''' RecordCount is ByRef, so the total the business layer reports reaches the caller beside the
  ''' page; the page alone cannot give it.
  ''' </summary>
  Function GetAllNaturezasPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.Natureza) Implements ServiceContract.IPropertyInspector.GetAllNaturezasPaging
    Try
      Dim objBLNatureza As New PI.Business.BLNatureza
      Return objBLNatureza.GetAllNaturezasPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      ' PIException turns the failure into the service fault type and tags it with the operation
      ' name, so the caller can tell which call failed.
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllNaturezasPaging")
    End Try
  End Function

  ''' <summary>
  ''' Fetches a single Natureza by key; what comes back for an unknown ID is left entirely to
  ''' BLNatureza.
  ''' </summary>
  Function GetNaturezabyID(ID As Integer) As PI.Entity.Natureza Implements ServiceContract.IPropertyInspector.GetNaturezabyID
    Try
      Dim objBLNatureza As New PI.Business.BLNatureza
      Return objBLNatureza.GetNaturezabyID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetNaturezabyID")
    End Try
  End Function

  ''' <summary>
  ''' The contract declares Integer, but the business layer hands back a Long.
  ''' </summary>
  Function SaveNatureza(objData As PI.Entity.Natureza) As Integer Implements ServiceContract.IPropertyInspector.SaveNatureza
    Try
      Dim objBLNatureza As New PI.Business.BLNatureza
      Dim res As Long = objBLNatureza.SaveNatureza(objData)
      ' Narrowing happens here on return: a saved result of 42 comes back as Integer 42. A Long
      ' above 2,147,483,647 does not fit, and under default overflow checking the conversion
      ' throws, which the general handler then wraps.
      Return res
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveNatureza")
    End Try
  End Function

  ''' <summary>
  ''' The Boolean result comes directly from BLNatureza.DeleteNatureza; this member adds nothing
  ''' beyond the fault mapping.
  ''' </summary>
  Function DeleteNatureza(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteNatureza
    Try
      Dim objBLNatureza As New PI.Business.BLNatureza
      Return objBLNatureza.DeleteNatureza(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteNatureza")
    End Try
  End Function

#End Region

#Region "BLGasType"

  ''' <summary>
  ''' Has the same paging shape as the Natureza listing: client filter, search text, start index,
  ''' page size and sort string in, one page out, with the total count written back through
  ''' RecordCount.
  ''' </summary>
  Function GetAllGasTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.GasType) Implements ServiceContract.IPropertyInspector.GetAllGasTypesPaging
    Try
      Dim objBLGas As New PI.Business.BLGasType
      Return objBLGas.GetAllGasTypesPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllGasTypesPaging")
    End Try
  End Function

  ''' <summary>
  ''' Looks up one gas type by ID through a fresh BLGasType instance.
  ''' </summary>
  Function GetGasTypebyID(ID As Integer) As PI.Entity.GasType Implements ServiceContract.IPropertyInspector.GetGasTypebyID
    Try
      Dim objBLGas As New PI.Business.BLGasType
      Return objBLGas.GetGasTypebyID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetGasTypebyID")
    End Try
  End Function

  ''' <summary>
  ''' The Long from SaveGasType is narrowed to the Integer the contract requires, the same way
  ''' SaveNatureza does it.
  ''' </summary>
  Function SaveGasType(objData As PI.Entity.GasType) As Integer Implements ServiceContract.IPropertyInspector.SaveGasType
    Try
      Dim objBLGas As New PI.Business.BLGasType
      Dim res As Long = objBLGas.SaveGasType(objData)
      Return res
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveGasType")
    End Try
  End Function

  ''' <summary>
  ''' Delete outcome is reported as the Boolean BLGasType returns.
  ''' </summary>
  Function DeleteGasType(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteGasType
    Try
      Dim objBLGas As New PI.Business.BLGasType
      Return objBLGas.DeleteGasType(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteGasType")
    End Try
  End Function

#End Region

#Region "BLDocument"


  ''' <summary>
  ''' The document listing is served by BLDocumentPresent, so the entity type returned is
  ''' DocumentPresent, not a type named after documents in general.
  ''' </summary>
  Function GetAllDocumentsPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.DocumentPresent) Implements ServiceContract.IPropertyInspector.GetAllDocumentsPaging
    Try
      Dim objBLDocument As New PI.Business.BLDocumentPresent
      Return objBLDocument.GetAllDocumentsPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllDocumentsPaging")
    End Try
  End Function

  ''' <summary>
  ''' The contract name GetDocumentID maps onto the business method GetDocumentbyID. Renaming either
  ''' side breaks only this link, not the fault tag.
  ''' </summary>
  Function GetDocumentID(ID As Integer) As PI.Entity.DocumentPresent Implements ServiceContract.IPropertyInspector.GetDocumentID
    Try
      Dim objDocument As New PI.Business.BLDocumentPresent
      Return objDocument.GetDocumentbyID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetDocumentID")
    End Try
  End Function

  ''' <summary>
  ''' Returns every DocumentPresent with no client, search or paging arguments. The full list goes
  ''' back in one response.
  ''' </summary>
  Function GetAllDocuments() As System.Collections.Generic.List(Of PI.Entity.DocumentPresent) Implements ServiceContract.IPropertyInspector.GetAllDocuments
    Try
      Dim objBLDocument As New PI.Business.BLDocumentPresent
      Return objBLDocument.GetAllDocuments()
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllDocuments")
    End Try
  End Function

  ''' <summary>
  ''' Unlike its neighbours, this member is declared Public. The Long save result is narrowed to
  ''' Integer on return.
  ''' </summary>
  Public Function SaveDocumentPresent(objData As PI.Entity.DocumentPresent) As Integer Implements ServiceContract.IPropertyInspector.SaveDocumentPresent
    Try
      Dim objBLDoc As New PI.Business.BLDocumentPresent
      Dim res As Long = objBLDoc.SaveDocumentPresent(objData)
      Return res
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveDocumentPresent")
    End Try
  End Function

  ''' <summary>
  ''' Removes a DocumentPresent by ID, returning whatever success flag the business layer gives.
  ''' </summary>
  Function DeleteDocument(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteDocument
    Try
      Dim objBLDocument As New PI.Business.BLDocumentPresent
      Return objBLDocument.DeleteDocument(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteDocument")
    End Try
  End Function

#End Region

#Region "BLChecklistConfigurationReportTemplateDocumentPresent"

  ''' <summary>
  ''' Writes a whole list of checklist-to-report-template links in one call. Nothing is returned, so
  ''' a caller learns of failure only through a fault.
  ''' </summary>
  Public Sub SaveReportDetails(lstDetails As System.Collections.Generic.List(Of PI.Entity.ChecklistConfigReportTemplate)) Implements ServiceContract.IPropertyInspector.SaveReportDetails
    Try
      Dim objReportdetail As New PI.Business.BLChecklistConfigReportTemplate
      ' The list is handed over as received; any checks for an empty or null list belong to
      ' BLChecklistConfigReportTemplate.
      objReportdetail.SaveReportDetails(lstDetails)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveReportDetails")
    End Try
  End Sub
  ''' <summary>
  ''' Does the same batch save as SaveReportDetails, but for checklist-to-document links, through
  ''' BLChecklistConfigDocumentPresent.
  ''' </summary>
  Public Sub SaveDocumentDetails(lstDetails As System.Collections.Generic.List(Of PI.Entity.ChecklistConfigDocumentPresent)) Implements ServiceContract.IPropertyInspector.SaveDocumentDetails
    Try
      Dim objDocumentdetail As New PI.Business.BLChecklistConfigDocumentPresent
      objDocumentdetail.SaveDocumentDetails(lstDetails)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      ' The operation tag written into the fault is the literal string here, not taken from the
      ' method name.
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveDocumentsDetails")
    End Try
  End Sub
  ''' <summary>
  ''' Returns a list of document links for one ID. It calls GetDocumentByID on the link business
  ''' class, which is a different method from the single-document lookup above.
  ''' </summary>
  Function GetDocumentDetailsByID(ID As Long) As System.Collections.Generic.List(Of PI.Entity.ChecklistConfigDocumentPresent) Implements ServiceContract.IPropertyInspector.GetDocumentDetailsByID
    Try
      Dim objDocumentdetail As New PI.Business.BLChecklistConfigDocumentPresent
      Return objDocumentdetail.GetDocumentByID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetDocumentDetailsByID")
    End Try
  End Function

  ''' <summary>
  ''' Returns the report-template links for one ID as a list.
  ''' </summary>
  Function GetReportsDetailsByID(ID As Long) As System.Collections.Generic.List(Of PI.Entity.ChecklistConfigReportTemplate) Implements ServiceContract.IPropertyInspector.GetReportsDetailsByID
    Try
      Dim objreportdetail As New PI.Business.BLChecklistConfigReportTemplate
      Return objreportdetail.GetReportsDetailsByID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetReportsDetailsByID")
    End Try
  End Function

  ''' <summary>
  ''' Returns a Long from the business layer rather than a Boolean, unlike the entity deletes above.
  ''' </summary>
  Function DeleteDocumentsDetailsByID(ID As Long) As Long Implements ServiceContract.IPropertyInspector.DeleteDocumentsDetailsByID
    Try
      Dim objDocumentdetail As New PI.Business.BLChecklistConfigDocumentPresent
      Return objDocumentdetail.DeleteDocumentsDetailsByID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteDocumentsDetailsByID")
    End Try
  End Function

  ''' <summary>
  ''' Mirrors DeleteDocumentsDetailsByID for report-template links, passing the business layer's
  ''' Long result back unchanged.
  ''' </summary>
  Function DeleteReportsDetailsByID(ID As Long) As Long Implements ServiceContract.IPropertyInspector.DeleteReportsDetailsByID
    Try
      Dim objReportdetail As New PI.Business.BLChecklistConfigReportTemplate
      Return objReportdetail.DeleteReportsDetailsByID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteReportsDetailsByID")
    End Try
  End Function

#End Region

#Region "BLChecklistConfiguration"
  ''' <summary>
  ''' Forwards all level fields, including the template, user, update type, KPI code and
  ''' repeat-level settings, to BLChecklistConfiguration.AddLevel and returns its Long.
  ''' </summary>
  Public Function AddLevel(Description As String, ParentId As Long, pkid As Long, pId_template As Long, pUserID As Integer, UpdateType As String, KPICode As Long, RepeatLevel As Boolean, RepeatLevelTrans As String) As Long Implements ServiceContract.IPropertyInspector.AddLevel
    ' No Try surrounds this call, so a business-layer exception leaves without the PIException
    ' wrapping and operation tag the guarded members add.
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.AddLevel(Description, ParentId, pkid, pId_template, pUserID, UpdateType, KPICode, RepeatLevel, RepeatLevelTrans)
  End Function

  ''' <summary>
  ''' Adds a question for a client, vertical and language on behalf of a user. The
  ''' ChecklistConfiguration entity and the bookmark-changed flag go through untouched.
  ''' </summary>
  Public Function AddQuestion(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration, isBookMarkChanged As Boolean) As Long Implements ServiceContract.IPropertyInspector.AddQuestion
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      Return objBLChecklistConfiguration.AddQuestion(clientId, verticalId, languageId, pUserID, objData, isBookMarkChanged)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "AddQuestion")
    End Try

  End Function


  ''' <summary>
  ''' Takes the same client, vertical, language and user context as AddQuestion, minus the bookmark
  ''' flag, and returns the business layer's Long.
  ''' </summary>
  Public Function SaveFormula(clientId As Integer, verticalId As Integer, languageId As Integer, pUserID As Integer, objData As PI.Entity.ChecklistConfiguration) As Long Implements ServiceContract.IPropertyInspector.SaveFormula
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      Return objBLChecklistConfiguration.SaveFormula(clientId, verticalId, languageId, pUserID, objData)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveFormula")
    End Try

  End Function
  ''' <summary>
  ''' This paging call takes no ClientID, unlike the other paged listings here. The repeat-question
  ''' groups are filtered only by Search and paged by the remaining arguments, and RecordCount comes
  ''' back ByRef.
  ''' </summary>
  Public Function GetAllRepeatQuestionPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of RepeatQuestionsGroup) Implements ServiceContract.IPropertyInspector.GetAllRepeatQuestionPaging
    Try
      Dim objBLRepeatQuestionsGroup As New BLRepeatQuestionsGroup
      Return objBLRepeatQuestionsGroup.GetAllRepeatQuestionsPaging(Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllRepeatQuestionPaging")
    End Try
  End Function
  ''' <summary>
  ''' Saves a repeat-question group and narrows the Long result to the contract's Integer.
  ''' </summary>
  Public Function SaveRepeatQuestions(objData As RepeatQuestionsGroup) As Integer Implements ServiceContract.IPropertyInspector.SaveRepeatQuestions
    Try
      Dim objBLRepeatQuestionsGroup As New BLRepeatQuestionsGroup
      Dim res As Long = objBLRepeatQuestionsGroup.SaveRepeatQuestions(objData)
      Return res
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveRepeatQuestions")
    End Try
  End Function
  ''' <summary>
  ''' Reads one repeat-question group by its Integer key through BLRepeatQuestionsGroup.
  ''' </summary>
  Function GetRepeatedQuestionbyID(ID As Integer) As RepeatQuestionsGroup Implements ServiceContract.IPropertyInspector.GetRepeatedQuestionbyID
    Try
      Dim objBLRepeatQuestionsGroup As New BLRepeatQuestionsGroup
      Return objBLRepeatQuestionsGroup.GetRepeatedQuestionbyID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetRepeatedQuestionbyID")
    End Try
  End Function
  ''' <summary>
  ''' Deletes a repeat-question group, reporting the business layer's Boolean.
  ''' </summary>
  Function DeleteRepeatedQuestion(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteRepeatedQuestion
    Try
      Dim objBLRepeatQuestionsGroup As New BLRepeatQuestionsGroup
      Return objBLRepeatQuestionsGroup.DeleteRepeatedQuestion(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteRepeatedQuestion")
    End Try
  End Function
  ''' <summary>
  ''' Forwards every answer setting positionally to BLChecklistConfiguration.AddAnswers. Because the
  ''' argument order must match that method's parameter list exactly, adding or moving a parameter
  ''' means changing both lists together. The nullable Integer and Decimal values (idInternalTable,
  ''' minValue, maxValue, interval) may arrive as Nothing and are passed on as Nothing.
  ''' </summary>
  Public Function AddAnswers(clientId As Integer, verticalId As Integer, languageId As Integer, Description As String, ParentId As Long, AnswerID As Long, TemplateID As Integer, AnswerTypeID As Integer, IsFreeText As Boolean, ScaleID As Integer, IsTerminate As Boolean, dbFreeTextType As String, ItemListDescription As String, BookMarkName As String, ArticlesType As Long, DefaultDesc As String, AlternateText As String, ListDataTypeText As String, isRiskFactorReqiured As Boolean, isDynamicFieldMapping As Boolean, CascadeMasterID As Integer, pUserID As Integer, dict As String, isMultiLineExists As Boolean, dbID_PI_PassCutoffConfiguration As Long, isForceTask As Boolean, isForceAttachment As Boolean, correctiveActions As String, isUploadDocuments As Boolean, UploadDocumentTo As String, isBookMarkChanged As Boolean, ConsentData As String, idInternalTable As Integer?, ForceTaskType As String, minValue As Integer?, maxValue As Integer?, interval As Decimal?, isForceComments As Boolean, CopyResponse As Boolean) As Long Implements ServiceContract.IPropertyInspector.AddAnswers
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      Return objBLChecklistConfiguration.AddAnswers(clientId, verticalId, languageId, Description, ParentId, AnswerID, TemplateID, AnswerTypeID, IsFreeText, ScaleID, IsTerminate, dbFreeTextType, ItemListDescription, BookMarkName, ArticlesType, DefaultDesc, AlternateText, ListDataTypeText, isRiskFactorReqiured, isDynamicFieldMapping, CascadeMasterID, pUserID, dict, isMultiLineExists, dbID_PI_PassCutoffConfiguration, isForceTask, isForceAttachment, correctiveActions, isUploadDocuments, UploadDocumentTo, isBookMarkChanged, ConsentData, idInternalTable, ForceTaskType, minValue, maxValue, interval, isForceComments, CopyResponse)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "AddAnswers")
    End Try

  End Function
  ''' <summary>
  ''' Has no handler: returns the children of a parent node, optionally only active ones, and lets
  ''' any exception propagate raw.
  ''' </summary>
  Public Function GetChildbyParentId(pParentId As Long, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetChildbyParentId
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetChildbyParentId(pParentId, isActiveOnly)
  End Function
  ''' <summary>
  ''' Does the same as GetChildbyParentId, but narrowed by the Type string the business layer
  ''' interprets.
  ''' </summary>
  Public Function GetQuestionAnswerbyParentId(pParentId As Long, Type As String, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetQuestionAnswerbyParentId
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetQuestionAnswerbyParentId(pParentId, Type, isActiveOnly)
  End Function
  ''' <summary>
  ''' Reads a single configuration node by its Long ID, without fault mapping.
  ''' </summary>
  Public Function GetChecklistConfiguration(ID As Long) As PI.Entity.ChecklistConfiguration Implements ServiceContract.IPropertyInspector.GetChecklistConfiguration
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetChecklistConfiguration(ID)
  End Function
  ''' <summary>
  ''' Returns the levels of a template, with isActiveOnly deciding whether inactive entries are
  ''' included.
  ''' </summary>
  Public Function GetlevelbyTemplateID(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetlevelbyTemplateID
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetlevelbyTemplateID(TemplateId, isActiveOnly)
  End Function
  ''' <summary>
  ''' Takes the same arguments as GetlevelbyTemplateID but calls GetAllConfigurationList, so the
  ''' business layer decides how the two results differ.
  ''' </summary>
  Public Function GetAllConfigurationList(TemplateId As Integer, isActiveOnly As Boolean) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetAllConfigurationList
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetAllConfigurationList(TemplateId, isActiveOnly)
  End Function
  ''' <summary>
  ''' Searches a template's levels using SearchType and SearchText under a given parent, all
  ''' interpreted by the business layer.
  ''' </summary>
  Public Function GetlevelbySearchText(TemplateID As Integer, SearchType As String, SearchText As String, ParentID As Integer) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetlevelbySearchText
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetlevelbySearchText(TemplateID, SearchType, SearchText, ParentID)
  End Function
  ''' <summary>
  ''' Returns the client's scale values as Lookup items straight from BLChecklistConfiguration.
  ''' </summary>
  Public Function GetScaleValue(clientId As Integer) As System.Collections.Generic.List(Of Lookup) Implements ServiceContract.IPropertyInspector.GetScaleValue
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetScaleValue(clientId)
  End Function
  ''' <summary>
  ''' Removes a configuration entry within a checklist; both keys are needed by the business call.
  ''' </summary>
  Public Function DeleteChecklistConfiguaration(ID As Integer, ChecklistID As Long) As Boolean Implements ServiceContract.IPropertyInspector.DeleteChecklistConfiguaration
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.DeleteChecklistConfiguaration(ID, ChecklistID)
  End Function
  ''' <summary>
  ''' Loads the configuration list for one checklist ID, without fault mapping.
  ''' </summary>
  Public Function GetCheckListDetails(checkListID As Integer) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetCheckListDetails
    Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
    Return objBLChecklistConfiguration.GetCheckListDetails(checkListID)
  End Function
  ''' <summary>
  ''' Returns the observation column lookups; it takes no arguments, so the result does not depend
  ''' on the caller.
  ''' </summary>
  Public Function GetObservationColumns() As System.Collections.Generic.List(Of Lookup) Implements ServiceContract.IPropertyInspector.GetObservationColumns
    Dim objBlObservationcongiguration As New BLChecklistConfiguration
    Return objBlObservationcongiguration.GetObservationColumns()
  End Function
  ''' <summary>
  ''' Records a jump from an answer to a move target, returning the business layer's Long.
  ''' </summary>
  Public Function SaveJumpForChecklist(answerId As Long, moveId As Long) As Long Implements ServiceContract.IPropertyInspector.SaveJumpForChecklist
    Dim objBlObservationcongiguration As New BLChecklistConfiguration
    Return objBlObservationcongiguration.SaveJumpForChecklist(answerId, moveId)
  End Function

  ''' <summary>
  ''' Returns a Long, not a Boolean, so the caller reads whatever count or flag value
  ''' BLChecklistConfiguration produces.
  ''' </summary>
  Public Function ChecklistConfigurationRecordExists(checklistId As Long) As Long Implements ServiceContract.IPropertyInspector.ChecklistConfigurationRecordExists
    Dim objBlObservationcongiguration As New BLChecklistConfiguration
    Return objBlObservationcongiguration.ChecklistConfigurationRecordExists(checklistId)
  End Function


  ''' <summary>
  ''' The Excel export list does not have its own business method; it reuses
  ''' GetAllChecklistConfiguration.
  ''' </summary>
  Public Function GetConfiqurationListForExcelExportVersion3(pCheckListId As Long) As System.Collections.Generic.List(Of ChecklistConfiguration) Implements ServiceContract.IPropertyInspector.GetConfiqurationListForExcelExportVersion3
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      ' The second argument is fixed at 0, so callers of this operation cannot choose any other
      ' value for it.
      Return objBLChecklistConfiguration.GetAllChecklistConfiguration(pCheckListId, 0)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetConfiqurationListForExcelExportVersion3")
    End Try
  End Function

  ''' <summary>
  ''' Returns the pass-cutoff configuration value for an ID as a String, with the usual fault
  ''' mapping.
  ''' </summary>
  Public Function GetPassCutoffConfigurationValue(id_PassConfig As Long) As String Implements ServiceContract.IPropertyInspector.GetPassCutoffConfigurationValue
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      Return objBLChecklistConfiguration.GetPassCutoffConfigurationValue(id_PassConfig)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetPassCutoffConfigurationValue")
    End Try
  End Function

  ''' <summary>
  ''' Asks the business layer for template checklist records under a parent that it classes as new,
  ''' returning them as a configuration list.
  ''' </summary>
  Public Function GetNewRecordsInTemplateChecklist(checklistId As Long, parentId As Long) As PI.Entity.ChecklistConfigurationlist Implements ServiceContract.IPropertyInspector.GetNewRecordsInTemplateChecklist
    Try
      Dim objBLChecklistConfiguration As New PI.Business.BLChecklistConfiguration
      Return objBLChecklistConfiguration.GetNewRecordsInTemplateChecklist(checklistId, parentId)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetNewRecordsInTemplateChecklist")
    End Try
  End Function

#End Region

#Region "BLRequestType"

  ''' <summary>
  ''' Returns one page of request types for a client, with the total count returned through
  ''' RecordCount.
  ''' </summary>
  Function GetAllRequestTypesPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As System.Collections.Generic.List(Of PI.Entity.RequestType) Implements ServiceContract.IPropertyInspector.GetAllRequestTypesPaging
    Try
      Dim objBLRequestType As New PI.Business.BLRequestType
      Return objBLRequestType.GetAllRequestTypesPaging(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetAllRequestTypesPaging")
    End Try
  End Function

  ''' <summary>
  ''' Fetches one request type by ID through a new BLRequestType.
  ''' </summary>
  Function GetRequestTypebyID(ID As Integer) As PI.Entity.RequestType Implements ServiceContract.IPropertyInspector.GetRequestTypebyID
    Try
      Dim objBLRequestType As New PI.Business.BLRequestType
      Return objBLRequestType.GetRequestTypebyID(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "GetRequestTypebyID")
    End Try
  End Function

  ''' <summary>
  ''' Saves a request type; the Long result is narrowed to Integer on return.
  ''' </summary>
  Function SaveRequestType(objData As PI.Entity.RequestType) As Integer Implements ServiceContract.IPropertyInspector.SaveRequestType
    Try
      Dim objBLRequestType As New PI.Business.BLRequestType
      Dim res As Long = objBLRequestType.SaveRequestType(objData)
      Return res
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "SaveRequestType")
    End Try
  End Function

  ''' <summary>
  ''' Deletes a request type, returning the Boolean from BLRequestType.DeleteRequestType.
  ''' </summary>
  Function DeleteRequestType(ID As Integer) As Boolean Implements ServiceContract.IPropertyInspector.DeleteRequestType
    Try
      Dim objBLRequestType As New PI.Business.BLRequestType
      Return objBLRequestType.DeleteRequestType(ID)
    Catch ex As WebFaultException(Of CH.Business.ExceptionContainer)
      Throw ex
    Catch ex As Exception
      Throw CH.Business.ExceptionContainer.PIException(ex, "DeleteRequestType")
    End Try
  End Function

#End Region

End Class
