Namespace PI.Entity.Task
    ''' A task as the apps read it (BLADOConnection): with its status's text in the user's language and its dynamic attributes.
    Public Class Task
        Inherits Global.TaskManager.Task
        Property StatusDescription As String
        Property lstAttributes As New List(Of PI.Entity.CustomDictionary)
    End Class
End Namespace
