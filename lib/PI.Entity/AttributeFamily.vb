Namespace PI.Entity
    ''' <summary>
    ''' Members are numbered 1 to 3, so the default value 0 names no member.
    ''' </summary>
    Public Enum AttributeFamily
        Entity = 1
        [Object] = 2
        Asset = 3
    End Enum
End Namespace
