Namespace TELTATRA.Business
    Public Class BLCodeTRICEA
        Inherits ConfigRecord(Of BLCodeTRICEA)
        Property CodeTRICEAId As Long
        Property Code As String
        Property Description As String

        Function GetAllCodeTRICEA() As List(Of BLCodeTRICEA)
            ' The condition 1 holds for every row, so this reads the whole table, sorted by Code.
            Return Rows("1 ORDER BY Code")
        End Function

        Function GetCodeTRICEA(CodeTRICEAID As Long) As List(Of BLCodeTRICEA)
            Return ById(CodeTRICEAID)
        End Function

        Function CheckDuplicationForCodeTRICEA(description As String, CodeTRICEAId As Long) As Integer
            Return CountOthers(CodeTRICEAId, "Description = ?", description)
        End Function

        Function CheckDuplicationForCodeTRICEACode(code As String, CodeTRICEAId As Long) As Integer
            Return CountOthers(CodeTRICEAId, "Code = ?", code)
        End Function

        Function InsertCodeTRICEA(item As BLCodeTRICEA) As String
            ' The code and description clash counts are added before SaveMessage gets them: one
            ' clash on code and none on description passes 1. Only when both are clear does it
            ' pass 0.
            Return SaveMessage(item, CheckDuplicationForCodeTRICEACode(item.Code, item.CodeTRICEAId) + CheckDuplicationForCodeTRICEA(item.Description, item.CodeTRICEAId))
        End Function

        Function UpdateCodeTRICEA(item As BLCodeTRICEA) As String
            ' Updates run through exactly the same duplicate checks and save as inserts.
            Return InsertCodeTRICEA(item)
        End Function

        Function DeleteCodeTRICEA(CodeTRICEAID As Long) As String
            Return DeleteRecord(CodeTRICEAID)
        End Function

        Function GetPagingCodeTRICEA(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLCodeTRICEA)
            ' Nothing fills the slot before the filter, and recordCount is filled by reference.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
