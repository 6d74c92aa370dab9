' Data-contract record for a company: numeric key, optional link to an application version, name,
' billing identifier, active flag and two key-related strings. Setters follow the base-class
' pattern of raising OnPropertyChanging, assigning, then raising OnPropertyChanged. Only
' PK_Company is IsRequired, so any other member may be missing from incoming data.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="CompanyDto")> Public Class CompanyDto
    Inherits ACT3DataValidationBase(Of CompanyDto)

#Region "Private Fields"

    Private _pK_Company As Long
    ''' <summary>
    ''' Long? lets the version link stay Nothing when absent, where a plain Long would have to hold
    ''' 0.
    ''' </summary>
    Private _fK_ApplicationVersion As Long?
    Private _name As String
    Private _billingIdentifier As String
    ''' <summary>
    ''' Active is Boolean? and so has three states: True, False, and Nothing when the flag was never
    ''' set or was not sent.
    ''' </summary>
    Private _active As Boolean?
    ''' <summary>
    ''' AesHash and MasterKey are plain strings and are serialized like any other member whenever
    ''' this object is sent.
    ''' </summary>
    Private _aesHash As String
    Private _masterKey As String

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' PK_Company is a plain Long, so an unset key serializes as 0 rather than being left out.
    ''' </summary>
    <DataMember(Name:="PK_Company", IsRequired:=True)> Public Overridable Property PK_Company As Long
        Get
            Return _pK_Company
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("PK_Company")
            _pK_Company = value
            MyBase.OnPropertyChanged("PK_Company")
        End Set
    End Property

    <DataMember(Name:="FK_ApplicationVersion", IsRequired:=False)> Public Overridable Property FK_ApplicationVersion As Long?
        Get
            Return _fK_ApplicationVersion
        End Get
        Set(value As Long?)
            MyBase.OnPropertyChanging("FK_ApplicationVersion")
            _fK_ApplicationVersion = value
            MyBase.OnPropertyChanged("FK_ApplicationVersion")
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

    <DataMember(Name:="BillingIdentifier", IsRequired:=False)> Public Overridable Property BillingIdentifier As String
        Get
            Return _billingIdentifier
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("BillingIdentifier")
            _billingIdentifier = value
            MyBase.OnPropertyChanged("BillingIdentifier")
        End Set
    End Property

    <DataMember(Name:="Active", IsRequired:=False)> Public Overridable Property Active As Boolean?
        Get
            Return _active
        End Get
        Set(value As Boolean?)
            MyBase.OnPropertyChanging("Active")
            _active = value
            MyBase.OnPropertyChanged("Active")
        End Set
    End Property

    <DataMember(Name:="AesHash", IsRequired:=False)> Public Overridable Property AesHash As String
        Get
            Return _aesHash
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("AesHash")
            _aesHash = value
            MyBase.OnPropertyChanged("AesHash")
        End Set
    End Property

    <DataMember(Name:="MasterKey", IsRequired:=False)> Public Overridable Property MasterKey As String
        Get
            Return _masterKey
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("MasterKey")
            _masterKey = value
            MyBase.OnPropertyChanged("MasterKey")
        End Set
    End Property

#End Region

End Class
