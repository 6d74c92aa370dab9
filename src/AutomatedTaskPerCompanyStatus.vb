''' <summary>
''' Running flag and optional last run date for an automated task.
''' </summary>
Public Class AutomatedTaskPerCompanyStatus
    Public Property IsRunning As Boolean
    Public Property LastRunDate As Date?
End Class
