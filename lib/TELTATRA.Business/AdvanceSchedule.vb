Imports System.Reflection

Namespace TELTATRA.Business
    ''' <summary>
    ''' Schedule columns that GetAdvanceScheduleData reads with SELECT * and that
    ''' CreateAdvanceSchedule saves back.
    ''' </summary>
    Public Class AdvanceSchedule
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property EstablishmentId As Long
        Property ChecklistId As Integer
        Property ProductId As Integer
        Property InspectorId As Integer
        Property RequestTypeId As Integer
        Property StartTime As Date?
        Property EndTime As Date?
        Property Price As Decimal?
        Property VatPercent As Decimal?
        Property InvoiceObjectId As Long?
    End Class

    Public Class BLAdvanceSchedule
        Function GetAdvanceScheduleData(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, scheduleId As Long) As AdvanceSchedule
            ' Nothing unless the inspection exists and belongs to clientId.
            Return DataHelper.QueryFirst(Of AdvanceSchedule)("SELECT * FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId)
        End Function

        ''' False unless the object and inspection are the client's and it ends after it starts.
        Function CreateAdvanceSchedule(schedule As AdvanceSchedule, clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer) As Boolean
            ' A missing StartTime or EndTime makes the comparison Nothing, which OrElse treats as
            ' False, so untimed inspections pass. The count requires the object to be the client's
            ' and, where ScheduleId is not 0, the inspection as well. With ScheduleId 0 only the
            ' object is checked.
            If schedule.EndTime < schedule.StartTime OrElse DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ? AND (? = 0 OR ? IN (SELECT scheduleId FROM Schedule WHERE clientId = ?))", schedule.EstablishmentId, clientId, schedule.ScheduleId, schedule.ScheduleId, clientId) = 0 Then Return False
            ' Save is evaluated first, as the last argument, and its result is the scheduleId the
            ' UPDATE targets. The UPDATE stamps client and vertical and moves scheduleDate to
            ' startTime where one is set. It fills createdBy and status only where they are empty.
            Return DataHelper.Execute("UPDATE Schedule SET clientId = ?, verticalId = ?, scheduleDate = ifnull(startTime, scheduleDate), createdBy = ifnull(createdBy, ?), status = ifnull(status, 'Scheduled') WHERE scheduleId = ?", clientId, verticalId, userId, DataHelper.Save("Schedule", schedule)) > 0
        End Function

        ''' changeInvoiceAddress 1: invoiced to a new object and entity made from the lists.
        Function SaveInvoiceAddress(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, scheduleId As Integer, objectId As Long, changeInvoiceAddress As Integer, invoiceEntity As List(Of PI.Entity.CustomDictionary), invoiceObject As List(Of PI.Entity.CustomDictionary), ByRef invoiceObjectId As Long) As Boolean
            ' The inspection must be the client's before anything is written.
            If DataHelper.Scalar("SELECT count(*) FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId) = 0 Then Return False
            ' Without a change of address, the given object stays the invoice object.
            invoiceObjectId = objectId
            If changeInvoiceAddress = 1 Then
                Dim establishment = Fill(Of PI.Entity.Transactions.Establishment)(invoiceObject)
                ' The new Entity is inserted first so the new Establishment can point to it.
                establishment.entityId = DataHelper.Insert("Entity", Fill(Of PI.Entity.Entity)(invoiceEntity))
                invoiceObjectId = DataHelper.Insert("Establishment", establishment)
                ' Stamps client and vertical on both new rows after insertion, whatever the lists
                ' held for them.
                DataHelper.Execute("UPDATE Entity SET clientId = ?, verticalId = ? WHERE entityId = ?; UPDATE Establishment SET clientId = ?, verticalId = ? WHERE establishmentId = ?", clientId, verticalId, establishment.entityId, clientId, verticalId, invoiceObjectId)
            End If
            ' True where the inspection's row was updated.
            Return DataHelper.Execute("UPDATE Schedule SET invoiceObjectId = ? WHERE scheduleId = ?", invoiceObjectId, scheduleId) > 0
        End Function

        ''' <summary>
        ''' Builds a T from key/value pairs. Keys match public instance properties, ignoring case,
        ''' and unknown keys are skipped. A value Convert.ChangeType cannot turn into the property's
        ''' type throws.
        ''' </summary>
        Private Shared Function Fill(Of T As New)(pairs As List(Of PI.Entity.CustomDictionary)) As T
            Fill = New T()
            For Each pair In pairs
                Dim member = GetType(T).GetProperty(pair.Key, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If member IsNot Nothing Then member.SetValue(Fill, Convert.ChangeType(pair.Value, member.PropertyType))
            Next
        End Function
    End Class
End Namespace
