Namespace TELTATRA.Business
    ''' <summary>
    ''' One style string per parse text and inspection type.
    ''' </summary>
    Public Class BLParseTextStyle
        Inherits ConfigRecord(Of BLParseTextStyle)
        Property ParseTextStyleId As Long
        Property ParseTextId As Long
        Property InspectionTypeId As Integer
        Property Style As String

        Function SaveParseTextStyle(parseTextStyle As BLParseTextStyle, ByRef messageKey As String) As Long
            ' The Boolean is turned into a count of 1 or 0 for SaveRecord, so several existing
            ' matches still count as one.
            Return SaveRecord(parseTextStyle, If(IsExisParseStyle(parseTextStyle.ParseTextId, parseTextStyle.InspectionTypeId, parseTextStyle.ParseTextStyleId), 1, 0), messageKey)
        End Function

        Function IsExisParseStyle(parseTextId As Long, inspectionTypeId As Integer, Optional id As Long = 0) As Boolean
            ' The row's own id is left out of the count, so saving an unchanged style does not
            ' clash with itself; a style not yet saved passes the default 0.
            Return CountOthers(id, "ParseTextId = ? AND InspectionTypeId = ?", parseTextId, inspectionTypeId) > 0
        End Function

        Function GetDataByParseTableId(parseTextId As Long) As List(Of BLParseTextStyle)
            Return Rows("ParseTextId = ?", parseTextId)
        End Function

        Function GetParseTableStyleById(id As Long) As BLParseTextStyle
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteParseTableStyle(id As Long) As Long
            Return DeleteRows(id)
        End Function
    End Class
End Namespace
