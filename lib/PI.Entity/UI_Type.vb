Namespace PI.Entity
    Public Enum UI_Type
        Web = 1
        Mobile = 2
    End Enum
End Namespace
