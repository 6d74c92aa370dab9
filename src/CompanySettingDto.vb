' Data-contract record of a company setting: its own key, a company link and a single
' EnforceVersion flag. All three members are IsRequired, non-nullable value types, so every
' instance serializes all of them, using 0 and False when they were never assigned.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="CompanySettingDto")> Public Class CompanySettingDto
    Inherits ACT3DataValidationBase(Of CompanySettingDto)

#Region "Private Fields"

    Private _pK_CompanySetting As Long
    Private _fK_Company As Long
    ''' <summary>
    ''' EnforceVersion is a plain Boolean, unlike CompanyDto.Active, so it has no unset state and
    ''' defaults to False.
    ''' </summary>
    Private _enforceVersion As Boolean

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_CompanySetting", IsRequired:=True)> Public Overridable Property PK_CompanySetting As Long
        Get
            Return _pK_CompanySetting
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("PK_CompanySetting")
            _pK_CompanySetting = value
            MyBase.OnPropertyChanged("PK_CompanySetting")
        End Set
    End Property

    <DataMember(Name:="FK_Company", IsRequired:=True)> Public Overridable Property FK_Company As Long
        Get
            Return _fK_Company
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("FK_Company")
            _fK_Company = value
            MyBase.OnPropertyChanged("FK_Company")
        End Set
    End Property

    <DataMember(Name:="EnforceVersion", IsRequired:=True)> Public Overridable Property EnforceVersion As Boolean
        Get
            Return _enforceVersion
        End Get
        Set(value As Boolean)
            MyBase.OnPropertyChanging("EnforceVersion")
            _enforceVersion = value
            MyBase.OnPropertyChanged("EnforceVersion")
        End Set
    End Property

#End Region

End Class
