Namespace TELTATRA.Business
    ''' A screen of a client's user interface.
    Public Class BLSHLOK_UI
        Inherits ConfigRecord(Of BLSHLOK_UI)
        Enum UI_Type
            Common = 0
            Web = 1
            Mobile = 2
        End Enum
        Property SHLOK_UIId As Long
        Property ClientId As Integer
        Property UIType As UI_Type
        Property Name As String

        Function DeleteSHLOK_UI(pId As Integer) As Long
            Return DeleteRows(pId)
        End Function

        Function UpdateSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
            ' Update and insert share one path, so an update gets the same duplicate check as an
            ' insert.
            Return InsertSHLOK_UI(pEntity, messageKey)
        End Function

        Function InsertSHLOK_UI(pEntity As BLSHLOK_UI, ByRef messageKey As String) As Long
            With pEntity
                ' A clash is another screen of the same client, UI type and name; messageKey is
                ' handed on to SaveRecord by reference, so the caller sees what it sets there.
                Return SaveRecord(pEntity, CountOthers(.SHLOK_UIId, "ClientId = ? AND UIType = ? AND Name = ?", .ClientId, .UIType, .Name), messageKey)
            End With
        End Function

        Shared Function GetAllSHLOK_UI(clientId As Integer, uiType As UI_Type) As List(Of BLSHLOK_UI)
            Return Rows("ClientId = ? AND UIType = ? ORDER BY Name", clientId, uiType)
        End Function

        Shared Function GetSHLOK_UI(IdSHLOK_UI As Long) As BLSHLOK_UI
            ' ById gives a list; FirstOrDefault turns an unknown id into Nothing.
            Return ById(IdSHLOK_UI).FirstOrDefault()
        End Function
    End Class
End Namespace
