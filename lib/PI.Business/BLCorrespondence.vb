Imports PI.Entity

Namespace PI.Business
    Public Class BLCorrespondence
        Inherits TELTATRA.Business.BLCorrespondence

        ''' Dates yyyy-MM-dd (empty: no limit); readStatus 0 unread, 1 read, else both.
        Function GetEntityEmailList(producerId As Long, search As String, fromDate As String, toDate As String, readStatus As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ServiceCommunication)
            Dim count As Integer
            ' Empty dates become NULL through nullif and then '0' or '9' through ifnull, which
            ' sort below and above any yyyy-MM-dd text. readStatus is bound twice: 2 makes NOT IN
            ' true and keeps every row, while 0 keeps ReadStatus 0 only. A Nothing jtSorting falls
            ' back to SentDate DESC.
            GetEntityEmailList = DataHelper.PageFrom(Of ServiceCommunication)("SELECT * FROM ServiceCommunication WHERE EntityId = ? AND Subject LIKE ? AND date(SentDate) BETWEEN ifnull(nullif(?, ''), '0') AND ifnull(nullif(?, ''), '9') " &
                "AND (? NOT IN (0, 1) OR ReadStatus = ?)", jtStartIndex, jtPageSize, count, If(jtSorting, "SentDate DESC"), producerId, DataHelper.Contains(search), fromDate, toDate, readStatus, readStatus)
            ' The total that PageFrom filled reaches the caller here.
            recordCount = count
        End Function
    End Class
End Namespace
