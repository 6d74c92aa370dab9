''' <summary>
''' Plain holder, not a data contract, for an XML config name, a master key and an application name,
''' all set together by its single constructor.
''' </summary>
Public Class ContextManagerConfig

#Region "Properties"

    Public Property XmlConfigName As String
    Public Property MasterKey As String
    Public Property ApplicationName As String

#End Region

#Region "Constructors"

    Public Sub New(nXmlConfigName As String, nMasterKey As String, nApplicationName As String)

        XmlConfigName = nXmlConfigName
        MasterKey = nMasterKey
        ApplicationName = nApplicationName

    End Sub

#End Region

End Class
