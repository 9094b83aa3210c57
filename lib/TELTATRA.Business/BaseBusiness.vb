Imports System.Configuration

Namespace TELTATRA.Business
    Public Class BaseBusiness
        Public Shared Function GetCurrentDateTime(Optional value As DateTime? = Nothing, Optional offsetMinutes As Integer = 0) As DateTime
            Return If(value.HasValue AndAlso value.Value <> DateTime.MinValue, value.Value, DateTime.Now).AddMinutes(offsetMinutes)
        End Function

        ''' An appSettings value, with |DataDirectory| standing for the application's data folder.
        Public Shared Function GetSetting(name As String) As String
            Return ConfigurationManager.AppSettings(name).Replace("|DataDirectory|", Convert.ToString(AppDomain.CurrentDomain.GetData("DataDirectory")))
        End Function
    End Class
End Namespace
