Namespace TELTATRA.Business
    ''' <summary>
    ''' Language records with a name, a culture and three codes (PI, ERP, INT). Saving, deleting and
    ''' lookup by id go through ConfigRecord.
    ''' </summary>
    Public Class BLLanguage
        Inherits ConfigRecord(Of BLLanguage)
        Property LanguageId As Long
        Property LanguageName As String
        Property CultureInfo As String
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String

        Function InsertLanguage(language As BLLanguage) As String
            ' The count from CheckDuplicationForLanguage goes to SaveMessage, and its text is
            ' returned. UpdateLanguage takes this same path.
            Return SaveMessage(language, CheckDuplicationForLanguage(language.PICode, language.ERPCode, language.INTCode, language.LanguageId))
        End Function

        Function UpdateLanguage(language As BLLanguage) As String
            Return InsertLanguage(language)
        End Function

        Function GetLanguage(id As Long) As BLLanguage
            Return ById(id).FirstOrDefault()
        End Function

        Function GetLanguage() As List(Of BLLanguage)
            ' The condition "1" is always true, so every language is returned, sorted by name.
            Return Rows("1 ORDER BY LanguageName")
        End Function

        Function DeleteLanguage(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingLanguage(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLLanguage)
            ' Nothing is passed as the sort order.
            Return DataHelper.Page(Of BLLanguage)("SELECT * FROM Language WHERE LanguageName LIKE ?", pageIndex, pageSize, recordCount, Nothing, DataHelper.Contains(filterCondition))
        End Function

        Function CheckDuplicationForLanguage(pPICode As String, pErpCode As String, pIntCode As String, id As Integer) As Integer
            ' Any single shared code counts. Another language with the same PICode but different
            ' ERP and INT codes still counts as a duplicate.
            Return CountOthers(id, "PICode = ? OR ERPCode = ? OR INTCode = ?", pPICode, pErpCode, pIntCode)
        End Function
    End Class
End Namespace
