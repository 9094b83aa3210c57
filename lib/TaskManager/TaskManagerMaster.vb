Namespace TaskManager
    ''' The task manager's master data; the mobile answer lists create it before saving tasks.
    Public Class TaskManagerMaster
    End Class
End Namespace
