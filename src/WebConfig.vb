Imports System.Configuration

Public Class WebConfig
    Public Shared ReadOnly Property defaultCultureInfo As String
        Get
            ' Read on each access; Nothing when appSettings lacks the defaultCultureInfo key.
            Return ConfigurationManager.AppSettings("defaultCultureInfo")
        End Get
    End Property
End Class
