Namespace TELTATRA.Business
    Public Class BLScale
        Inherits ConfigRecord(Of BLScale)
        Property ScaleId As Long
        Property Description As String
        Property ScaleValue As Decimal

        Shared Function GetAllScale() As List(Of BLScale)
            Return Rows("1")
        End Function

        Shared Function InsertScale(scaleEntity As BLScale) As String
            ' Insert and update share this path; the duplicate count goes to SaveMessage, and the
            ' D/V/N code is written to a discarded temporary.
            Return SaveMessage(scaleEntity, CheckDuplicationForScale(scaleEntity.Description, scaleEntity.ScaleValue, scaleEntity.ScaleId, Nothing))
        End Function

        Shared Function UpdateScale(scaleEntity As BLScale) As String
            Return InsertScale(scaleEntity)
        End Function

        Shared Function GetScale(ScaleId As Long) As List(Of BLScale)
            Return ById(ScaleId)
        End Function

        Shared Function DeleteScale(ScaleId As Long) As String
            Return DeleteRecord(ScaleId)
        End Function

        Shared Function FilterScale(description As String) As List(Of BLScale)
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        ''' p_DupRest: "D" description, "V" value, "N" none.
        Shared Function CheckDuplicationForScale(description As String, p_ScaleVal As Decimal, ScaleId As Integer, ByRef p_DupRest As Char) As Integer
            ' Assigning to the function name sets the return value: the number of other scales
            ' that share either the description or the value.
            CheckDuplicationForScale = CountOthers(ScaleId, "Description = ? OR ScaleValue = ?", description, p_ScaleVal)
            ' A description clash takes precedence: another scale with the same description gives
            ' D, one sharing only the value gives V, and none gives N. For example, another row
            ' with value 5 and a different description gives count 1 and description count 0, so
            ' V.
            p_DupRest = If(CountOthers(ScaleId, "Description = ?", description) > 0, "D"c, If(CheckDuplicationForScale > 0, "V"c, "N"c))
        End Function

        Shared Function GetPagingScale(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLScale)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
