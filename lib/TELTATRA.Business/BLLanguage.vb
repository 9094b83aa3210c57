Namespace TELTATRA.Business
    Public Class BLLanguage
        Inherits ConfigRecord(Of BLLanguage)
        Property LanguageId As Long
        Property LanguageName As String
        Property CultureInfo As String
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String

        Function InsertLanguage(o As BLLanguage) As String
            Return SaveMessage(o, CheckDuplicationForLanguage(o.PICode, o.ERPCode, o.INTCode, o.LanguageId))
        End Function

        Function UpdateLanguage(o As BLLanguage) As String
            Return InsertLanguage(o)
        End Function

        Function GetLanguage(id As Long) As BLLanguage
            Return ById(id).FirstOrDefault()
        End Function

        Function GetLanguage() As List(Of BLLanguage)
            Return Rows("1 ORDER BY LanguageName")
        End Function

        Function DeleteLanguage(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingLanguage(i As Integer, n As Integer, ByRef c As Integer, f As String) As List(Of BLLanguage)
            Return DataHelper.Page(Of BLLanguage)("SELECT * FROM Language WHERE LanguageName LIKE ?", i, n, c, Nothing, DataHelper.Contains(f))
        End Function

        Function CheckDuplicationForLanguage(p As String, e As String, t As String, id As Integer) As Integer
            Return CountOthers(id, "PICode = ? OR ERPCode = ? OR INTCode = ?", p, e, t)
        End Function
    End Class
End Namespace
