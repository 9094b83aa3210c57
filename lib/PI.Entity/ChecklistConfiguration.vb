Namespace PI.Entity
    ''' A node of the checklist tree (table CheckListConfig); Type is Level, Question or Answer.
    Public Class ChecklistConfiguration
        Property ID As Long
        Property ID_PI_Checklist As Long
        ''' <summary>
        ''' ParentId is a Long, so a node whose parent was never set reads 0 rather than Nothing;
        ''' the tree hangs together only through this field and ID.
        ''' </summary>
        Property ParentId As Long
        Property Type As String
        Property Description As String
        Property SortOrder As Integer
        ''' <summary>
        ''' The initializer makes a new node active, while every other Boolean here (IsPositive,
        ''' IsNumeric, IsDefault, IsTerminate and the rest) starts False until set.
        ''' </summary>
        Property IsActive As Boolean = True
        Property BookMark As String
        Property ID_PI_FormulaHeader As Long
        Property Formula As String
        Property IsPositive As Boolean
        Property IsNumeric As Boolean
        Property IsDefault As Boolean
        Property TemplateConfigId As Long
        Property MoveToId As Long
        Property KPICode As Long
        Property RepeatLevel As Boolean
        Property RepeatLevelTrans As String
        Property CreatedBy As Integer
        Property UpdatedBy As Integer
        Property AnswerTypeID As Integer
        Property IsFreeText As Boolean
        Property ScaleID As Integer
        Property IsTerminate As Boolean
        Property FreeTextType As String
        Property ItemListDescription As String
        Property ArticlesType As Long
        Property DefaultDesc As String
        Property AlternateText As String
        Property ListDataTypeText As String
        Property IsRiskFactorRequired As Boolean
        Property IsDynamicFieldMapping As Boolean
        Property CascadeMasterID As Integer
        Property Dict As String
        Property IsMultiLineExists As Boolean
        Property ID_PI_PassCutoffConfiguration As Long
        Property IsForceTask As Boolean
        Property IsForceAttachment As Boolean
        Property CorrectiveActions As String
        Property IsUploadDocuments As Boolean
        Property UploadDocumentTo As String
        Property ConsentData As String
        ''' <summary>
        ''' ID_InternalTable is nullable, so an unset value stays Nothing instead of reading 0.
        ''' </summary>
        Property ID_InternalTable As Integer?
        Property ForceTaskType As String
        ''' <summary>
        ''' MinValue and MaxValue are nullable Integers and Interval is a nullable Decimal, so each
        ''' can be left unset; this class enforces no order between MinValue and MaxValue.
        ''' </summary>
        Property MinValue As Integer?
        Property MaxValue As Integer?
        Property Interval As Decimal?
        Property IsForceComments As Boolean
        Property CopyResponse As Boolean
    End Class
End Namespace
