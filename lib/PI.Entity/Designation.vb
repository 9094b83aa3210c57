Namespace PI.Entity
    Public Class Designation
        ''' <summary>
        ''' Members start at 1, so an unset ShowInTypes value (0) matches none of them; ShowIn below
        ''' is a String, not this enum.
        ''' </summary>
        Public Enum ShowInTypes
            Inspection = 1
            Project = 2
            Complaint = 3
        End Enum
        Property DesignationId As Integer
        Property ClientId As Integer
        Property Description As String
        Property ShowIn As String

    End Class
End Namespace
