''' <summary>
''' Carries no DataContract attributes, unlike the other classes here.
''' </summary>
Public Class ContextManagerConnectionFile
    Public Property BackendServer As String
    Public Property Connnection As ConnectionString
End Class
