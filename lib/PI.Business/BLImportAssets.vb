Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' Contract-asset uploads: the file's lines go into ContractAssets, then one ImportAssets row
    ''' logs the upload through IdRecord's Save; Delete removes that log row.
    ''' </summary>
    Public Class BLImportAssets
        Inherits IdRecord(Of ImportAssets)

        ''' The imports from ImportFromDate to ImportToDate, latest first.
        Function GetAllImportAssetsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, ImportFromDate As DateTime, ImportToDate As DateTime) As List(Of ImportAssets)
            ' date() compares whole days, so both bounds are inclusive and equal from and to dates
            ' give that day's imports; sorting by ID DESC puts the newest first.
            Return DataHelper.Page(Of ImportAssets)("SELECT * FROM ImportAssets WHERE ClientId = ? AND VerticalId = ? AND FileName LIKE ? AND date(ImportDate) BETWEEN date(?) AND date(?)", pageIndex, pageSize, recordCount, "ID DESC",
                ClientID, VerticalID, DataHelper.Contains(filterContition), ImportFromDate, ImportToDate)
        End Function

        ''' A .csv file: a heading, then a contract asset a line (Description;Email;ExpiryDate;ServiceDate).
        Function SaveAssetsImport(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, strFilePath As String, FilenamewithoutExtension As String, FileExtension As String, savedFilename As String, LoginUserId As Integer, ByRef messageKeyCode As String) As Boolean
            Dim filePath = Path.Combine(strFilePath, savedFilename)
            ' Set before the checks so each early False return carries InvalidFile.
            messageKeyCode = "InvalidFile"
            If FileExtension.ToLower() <> ".csv" OrElse Not File.Exists(filePath) Then Return False
            ' Skip(1) drops the heading and blank lines are dropped, so RecordCount later counts
            ' only asset lines.
            Dim assetLines = File.ReadAllLines(filePath).Skip(1).Where(Function(line) line.Trim() <> "").ToList()
            For Each assetLine In assetLines
                ' Appending ";;;" guarantees four fields, e.g. "Pump;a@b" splits to Pump, a@b, "",
                ' "" and the empty ones go in as Nothing (NULL). Fields past the fourth are
                ' ignored. CObj makes the array Object so the strings can be concatenated onto it.
                DataHelper.Execute("INSERT INTO ContractAssets (ClientId, VerticalId, Description, Email, ExpiryDate, ServiceDate) VALUES (?, ?, ?, ?, ?, ?)",
                    {CObj(ClientID), VerticalID}.Concat((assetLine & ";;;").Split(";"c).Take(4).Select(Function(field) If(field.Trim() = "", Nothing, field.Trim()))).ToArray())
            Next
            ' Written only after every line is inserted; RecordCount is the number of lines read,
            ' not a count returned by the inserts.
            Save(New ImportAssets With {.ClientId = ClientID, .VerticalId = VerticalID, .LanguageId = LanguageID, .FileName = FilenamewithoutExtension & FileExtension, .SavedFileName = savedFilename,
                 .ImportDate = Date.Now, .ImportedBy = LoginUserId, .RecordCount = assetLines.Count})
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function

        Function DeleteImportAssets(ID As Integer) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
