Imports System.IO

Namespace PI.Business
    ''' Objects (establishments) of an entity read from an uploaded .csv file: after a header line, one "code;name;address" per line.
    Public Class BLImportObject
        ''' Codes the client already has are skipped; messageKeyCode: "FileNotFound", "InvalidFileFormat", "RecordAlreadyExists" (nothing new) or "RecordSavedSuccessfully".
        Function ImportObject(clientID As Integer, verticalID As Integer, languageID As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, entityID As Long, loginUserId As Integer, ByRef messageKeyCode As String) As Boolean
            Dim filePath = Path.Combine(strFilePath, savedFilename)
            ' The file is checked first, so a missing file reports FileNotFound whatever its
            ' extension.
            If Not File.Exists(filePath) Then messageKeyCode = "FileNotFound" : Return False
            ' The leading dot is optional and case is ignored: ".CSV" and "csv" both pass.
            If Not String.Equals(fileExtension.TrimStart("."c), "csv", StringComparison.OrdinalIgnoreCase) Then messageKeyCode = "InvalidFileFormat" : Return False
            Dim imported = 0
            For Each line In File.ReadAllLines(filePath).Skip(1).Where(Function(text) text.Trim() <> "")
                ' Two empty strings pad short lines, e.g. "A1" gives A1, "", "", so fields(1) and
                ' fields(2) always exist.
                Dim fields = line.Split(";"c).Select(Function(field) field.Trim()).Concat({"", ""}).ToArray()
                ' The insert runs only when the client has no establishment with that code, so
                ' Execute adds 0 for a duplicate. A code repeated later in the same file is also
                ' skipped, because the earlier line already inserted it. source keeps the uploaded
                ' file name.
                imported += DataHelper.Execute("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentCode, establishmentName, address, createdBy, source) SELECT ?, ?, ?, ?, ?, ?, ?, ? " &
                                               "WHERE NOT EXISTS (SELECT 1 FROM Establishment WHERE clientId = ? AND establishmentCode = ?)", clientID, verticalID, entityID, fields(0), fields(1), fields(2), loginUserId, filenamewithoutExtension & fileExtension, clientID, fields(0))
            Next
            ' Zero new rows, including a file with only a header, counts as RecordAlreadyExists
            ' and returns False.
            messageKeyCode = If(imported > 0, "RecordSavedSuccessfully", "RecordAlreadyExists")
            Return imported > 0
        End Function
    End Class
End Namespace
