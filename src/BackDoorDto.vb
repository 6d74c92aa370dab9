' Data-contract record with a numeric key and a user name and password pair, each setter raising
' the base class's changing and changed notifications around the assignment.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="BackDoorDto")> Public Class BackDoorDto
    Inherits ACT3DataValidationBase(Of BackDoorDto)

#Region "Private Fields"

    Private _pK_BackDoor As Long
    Private _userName As String
    ''' <summary>
    ''' The password is kept as the raw string it was set with, and because it is a DataMember it is
    ''' included whenever the object is serialized.
    ''' </summary>
    Private _password As String

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_BackDoor", IsRequired:=True)> Public Overridable Property PK_BackDoor As Long
        Get
            Return _pK_BackDoor
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("PK_BackDoor")
            _pK_BackDoor = value
            MyBase.OnPropertyChanged("PK_BackDoor")
        End Set
    End Property

    <DataMember(Name:="UserName", IsRequired:=False)> Public Overridable Property UserName As String
        Get
            Return _userName
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("UserName")
            _userName = value
            MyBase.OnPropertyChanged("UserName")
        End Set
    End Property

    ''' <summary>
    ''' The brackets only escape the identifier; the property and its contract name are both still
    ''' Password.
    ''' </summary>
    <DataMember(Name:="Password", IsRequired:=False)> Public Overridable Property [Password] As String
        Get
            Return _password
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("Password")
            _password = value
            MyBase.OnPropertyChanged("Password")
        End Set
    End Property

#End Region

End Class
