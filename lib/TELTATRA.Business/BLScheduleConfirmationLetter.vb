Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Namespace TELTATRA.Business
    ''' Letters about inspections: a .docx under the FileFolder setting, printed (one document) or mailed (one per inspection, attached).
    Public Class BLScheduleConfirmationLetter
        ''' <summary>
        ''' Used both as each letter's first paragraph and as the mail subject.
        ''' </summary>
        Private Const ConfirmationTitle As String = "Inspection confirmation"

        ''' <summary>
        ''' Filled by the query in Letters; each property matches a column alias there.
        ''' </summary>
        Class LetterData
            Property Code As String
            Property ScheduleDate As String
            Property Checklist As String
            Property Name As String
            Property Email As String
            Property Address As String
        End Class

        Function PrintScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As String
            ' The file name depends only on userId, so all of one user's printed batches share one
            ' name.
            Return PrintLetters(userId, lstScheduleId, mailOrPrintTo, ConfirmationTitle, "ScheduleLetters_" & userId & ".docx")
        End Function

        ''' Returns the number of letters mailed: inspections whose recipient has no email get none.
        Function EmailScheduleLetter(userId As Integer, lstScheduleId As List(Of Integer), mailOrPrintTo As Integer) As Integer
            ' Each mailed letter gets its own file, named by schedule and recipient.
            Return MailLetters(userId, lstScheduleId, mailOrPrintTo, ConfirmationTitle, Function(scheduleId) LetterName(scheduleId, mailOrPrintTo))
        End Function

        Function GetScheduleLetterPath(scheduleId As Integer, mailOrPrintTo As Integer) As String
            ' Writes one schedule's letter without marking the schedule; returns Nothing where the
            ' schedule isn't found.
            Return WriteLetters(LetterName(scheduleId, mailOrPrintTo), ConfirmationTitle, Letters({scheduleId}, mailOrPrintTo))
        End Function

        Private Shared Function LetterName(scheduleId As Integer, mailOrPrintTo As Integer) As String
            ' For example, scheduleId 42 and mailOrPrintTo 1 give ScheduleLetter_42_1.docx.
            Return "ScheduleLetter_" & scheduleId & "_" & mailOrPrintTo & ".docx"
        End Function

        ''' recipientTo 1: the establishment's entity (owner); else the establishment.
        Friend Shared Function Letters(scheduleIds As IEnumerable(Of Integer), recipientTo As Integer) As List(Of LetterData)
            ' Runs one query per schedule; recipientTo is bound three times because each CASE has
            ' its own placeholder. Left joins keep a schedule that lacks an establishment or
            ' checklist, and the code falls back to the schedule id. Ids with no row give Nothing
            ' from QueryFirst and are dropped; the rest keep their order.
            Return scheduleIds.Select(Function(scheduleId) DataHelper.QueryFirst(Of LetterData)("SELECT ifnull(s.scheduleCode, s.scheduleId) AS Code, s.scheduleDate AS ScheduleDate, ifnull(c.checklistName, '') AS Checklist, " &
                "CASE ? WHEN 1 THEN n.entityName ELSE e.establishmentName END AS Name, CASE ? WHEN 1 THEN n.email ELSE e.email END AS Email, CASE ? WHEN 1 THEN n.address ELSE e.address END AS Address " &
                "FROM Schedule s LEFT JOIN Establishment e ON e.establishmentId = s.establishmentId LEFT JOIN Entity n ON n.entityId = e.entityId LEFT JOIN Checklist c ON c.checklistId = s.checklistId WHERE s.scheduleId = ?",
                recipientTo, recipientTo, recipientTo, scheduleId)).Where(Function(letter) letter IsNot Nothing).ToList()
        End Function

        ''' The path of the document holding the letters; Nothing where there are none.
        Friend Shared Function WriteLetters(fileName As String, title As String, letterList As List(Of LetterData)) As String
            ' With no letters, no file is created.
            If letterList.Count = 0 Then Return Nothing
            Dim filePath = BLFile.GetFilePath(fileName, BLFile.FileType.None)
            Using document = WordprocessingDocument.Create(filePath, WordprocessingDocumentType.Document)
                ' Each letter is five paragraphs: the title, the name, the address, the inspection
                ' line and a blank separator. If(line, "") turns a missing name or address into
                ' empty text. For example, code A1 and checklist Gas give the line Inspection A1
                ' (Gas) on, followed by the date.
                document.AddMainDocumentPart().Document = New Document(New Body(letterList.SelectMany(Function(letter) {title, letter.Name, letter.Address, "Inspection " & letter.Code & " (" & letter.Checklist & ") on " & letter.ScheduleDate, ""}).
                    Select(Function(line) New Paragraph(New Run(New Text(If(line, "")))))))
            End Using
            Return filePath
        End Function

        Private Shared Sub Mark(scheduleIds As IEnumerable(Of Integer), userId As Integer, paperOrEmail As String, dateColumn As String)
            For Each scheduleId In scheduleIds
                ' dateColumn is joined into the SQL text, so it must be a column name; the callers
                ' here pass LastPrintedDate or LastMailedDate.
                DataHelper.Execute("UPDATE Schedule SET PaperOrEmail = ?, " & dateColumn & " = ?, UpdatedBy = ? WHERE scheduleId = ?", paperOrEmail, Date.Now, userId, scheduleId)
            Next
        End Sub

        Friend Shared Function PrintLetters(userId As Integer, scheduleIds As List(Of Integer), recipientTo As Integer, title As String, fileName As String) As String
            PrintLetters = WriteLetters(fileName, title, Letters(scheduleIds, recipientTo))
            ' Every listed id is marked Paper after the file is written, including ids that
            ' yielded no letter.
            Mark(scheduleIds, userId, "Paper", "LastPrintedDate")
        End Function

        Friend Shared Function MailLetters(userId As Integer, scheduleIds As List(Of Integer), recipientTo As Integer, title As String, fileNameOf As Func(Of Integer, String)) As Integer
            For Each scheduleId In scheduleIds
                Dim letter = Letters({scheduleId}, recipientTo)
                ' Schedules that aren't found or have no email are skipped: they are not mailed,
                ' not marked and not counted.
                If letter.Count = 0 OrElse String.IsNullOrEmpty(letter(0).Email) Then Continue For
                ' The body is the title and the code; the attachment holds just this schedule's
                ' letter.
                BaseBusiness.SendMail(letter(0).Email, title, title & ": " & letter(0).Code, attachmentPath:=WriteLetters(fileNameOf(scheduleId), title, letter))
                ' The schedule is marked only after SendMail returns.
                Mark({scheduleId}, userId, "Email", "LastMailedDate")
                ' The function name serves as the counter, starting at 0.
                MailLetters += 1
            Next
        End Function
    End Class
End Namespace
