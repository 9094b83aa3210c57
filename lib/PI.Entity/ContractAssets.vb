Namespace PI.Entity
    Public Class ContractAssets
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property Description As String
        Property Email As String
        ''' <summary>
        ''' ExpiryDate and ServiceDate are nullable, so either may be absent; no order between them
        ''' is enforced here.
        ''' </summary>
        Property ExpiryDate As Date?
        Property ServiceDate As Date?
        Property ContractId As Long
        Property AssetMasterId As Long
        Property EntityId As Long
        Property BrandId As Long
    End Class

    ''' <summary>
    ''' Subject and Body are plain Strings, kept per client, vertical and language like the other
    ''' ids in this file.
    ''' </summary>
    Public Class ServiceCommunicationTemplate
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property Description As String
        Property Subject As String
        Property Body As String
    End Class

    Public Class NotificationHistory
        Property ID As Long
        Property JobId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        ''' <summary>
        ''' ContractAssetId and ServiceTemplateId are Longs, matching the Long ID of ContractAssets
        ''' and of ServiceCommunicationTemplate.
        ''' </summary>
        Property ContractAssetId As Long
        Property ServiceTemplateId As Long
        Property MailTo As String
        Property Subject As String
        Property Body As String
        ''' <summary>
        ''' SentDate is nullable, so it may stay Nothing; MailCount starts at 0 on a new instance.
        ''' </summary>
        Property SentDate As Date?
        Property MailCount As Integer
    End Class
End Namespace
