Namespace TELTATRA.Business
    ''' The modules of the role-based access rights; a module's files go to a folder of its own.
    Public Class BLRBACModules
        Public Enum ModuleTypes
            IPad = BLFile.FileType.IPad
        End Enum
    End Class
End Namespace
