Namespace TELTATRA.Business
    ''' Letters of a mail type from a report template (its description the title), to the entity (entityType "E") or the establishment.
    Public Class BLLetterMailing
        ''' <summary>
        ''' Reads the template's Description; Convert.ToString turns a null or DBNull result into an
        ''' empty title.
        ''' </summary>
        Private Shared Function Title(reportTemplateId As Integer) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Description FROM ReportTemplate WHERE ID = ?", reportTemplateId))
        End Function

        Private Shared Function RecipientTo(entityType As String) As Integer
            ' Only an exact "E" gives 1; any other value, Nothing included, gives 0.
            Return If(entityType = "E", 1, 0)
        End Function

        Private Shared Function OfProduct(productId As Integer, lstScheduleId As List(Of Integer)) As List(Of Integer)
            ' Runs a count query per id and keeps the ids of the product, in their given order:
            ' for ids 5, 7, 9 with only 7 of product 3, the result is {7}.
            Return lstScheduleId.Where(Function(scheduleId) CInt(DataHelper.Scalar("SELECT count(*) FROM Schedule WHERE scheduleId = ? AND productId = ?", scheduleId, productId)) > 0).ToList()
        End Function

        Private Shared Function LetterName(scheduleId As Integer, reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
            ' Schedule 12, template 4, "E" and mail type 2 give "Letter_12_4_1_2.docx";
            ' EmailLetter and GetLetterPath share it, so both name a schedule's letter alike.
            Return "Letter_" & scheduleId & "_" & reportTemplateId & "_" & RecipientTo(entityType) & "_" & mailTypeId & ".docx"
        End Function

        ''' Only the inspections of the product get a letter.
        Function PrintLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
            ' The whole batch goes into one file named by user, template and mail type, not by
            ' schedule.
            Return BLScheduleConfirmationLetter.PrintLetters(userId, OfProduct(productId, lstScheduleId), RecipientTo(entityType), Title(reportTemplateId), "Letters_" & userId & "_" & reportTemplateId & "_" & mailTypeId & ".docx")
        End Function

        Function EmailLetter(userId As Integer, productId As Integer, lstScheduleId As List(Of Integer), reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As Integer
            ' Each mailed letter gets its own per-schedule name through the lambda.
            Return BLScheduleConfirmationLetter.MailLetters(userId, OfProduct(productId, lstScheduleId), RecipientTo(entityType), Title(reportTemplateId), Function(scheduleId) LetterName(scheduleId, reportTemplateId, entityType, mailTypeId))
        End Function

        Function GetLetterPath(scheduleId As Integer, reportTemplateId As Integer, entityType As String, mailTypeId As Integer) As String
            ' The one schedule skips the product check; its letters are written under the
            ' per-schedule name.
            Return BLScheduleConfirmationLetter.WriteLetters(LetterName(scheduleId, reportTemplateId, entityType, mailTypeId), Title(reportTemplateId), BLScheduleConfirmationLetter.Letters({scheduleId}, RecipientTo(entityType)))
        End Function
    End Class
End Namespace
