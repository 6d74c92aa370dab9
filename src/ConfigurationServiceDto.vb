' Data-contract name and value pair with a description and an Integer key, each setter raising the
' base class's changing and changed notifications around the assignment. Only the key is
' IsRequired, so Name, Value and Description may be absent and come back as Nothing.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="ConfigurationServiceDto")> Public Class ConfigurationServiceDto
    Inherits ACT3DataValidationBase(Of ConfigurationServiceDto)

#Region "Private Fields"

    ''' <summary>
    ''' The key here is an Integer, while the other DTOs in this set use Long keys.
    ''' </summary>
    Private _pK_ConfigurationService As Integer
    Private _name As String
    Private _value As String
    Private _description As String

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_ConfigurationService", IsRequired:=True)> Public Overridable Property PK_ConfigurationService As Integer
        Get
            Return _pK_ConfigurationService
        End Get
        Set(value As Integer)
            MyBase.OnPropertyChanging("PK_ConfigurationService")
            _pK_ConfigurationService = value
            MyBase.OnPropertyChanged("PK_ConfigurationService")
        End Set
    End Property

    <DataMember(Name:="Name", IsRequired:=False)> Public Overridable Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("Name")
            _name = value
            MyBase.OnPropertyChanged("Name")
        End Set
    End Property

    <DataMember(Name:="Value", IsRequired:=False)> Public Overridable Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("Value")
            ' Inside this setter, value is the parameter and _value is the field; VB identifiers
            ' ignore case, so only the leading underscore keeps the field apart from the parameter
            ' and the property.
            _value = value
            MyBase.OnPropertyChanged("Value")
        End Set
    End Property

    <DataMember(Name:="Description", IsRequired:=False)> Public Overridable Property Description As String
        Get
            Return _description
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("Description")
            _description = value
            MyBase.OnPropertyChanged("Description")
        End Set
    End Property

#End Region

End Class
