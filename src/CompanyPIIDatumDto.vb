' Data-contract row that links a company to one table and column pair, both recorded by name as
' strings. All four members are IsRequired, so a DataContractSerializer rejects input that lacks
' any of them, though an empty string still passes that check. Setters wrap each assignment in the
' base class's changing and changed notifications.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="CompanyPIIDatumDto")> Public Class CompanyPIIDatumDto
    Inherits ACT3DataValidationBase(Of CompanyPIIDatumDto)

#Region "Private Fields"

    Private _pK_CompanyPIIData As Long
    Private _fK_Company As Long
    Private _pIITable As String
    Private _pIIColumn As String

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_CompanyPIIData", IsRequired:=True)> Public Overridable Property PK_CompanyPIIData As Long
        Get
            Return _pK_CompanyPIIData
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("PK_CompanyPIIData")
            _pK_CompanyPIIData = value
            MyBase.OnPropertyChanged("PK_CompanyPIIData")
        End Set
    End Property

    ''' <summary>
    ''' FK_Company is a Long, the same type as CompanyDto.PK_Company, the key it is named after.
    ''' </summary>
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

    ''' <summary>
    ''' PIITable and PIIColumn hold names only as text; this class does not check them against any
    ''' schema.
    ''' </summary>
    <DataMember(Name:="PIITable", IsRequired:=True)> Public Overridable Property PIITable As String
        Get
            Return _pIITable
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("PIITable")
            _pIITable = value
            MyBase.OnPropertyChanged("PIITable")
        End Set
    End Property

    <DataMember(Name:="PIIColumn", IsRequired:=True)> Public Overridable Property PIIColumn As String
        Get
            Return _pIIColumn
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("PIIColumn")
            _pIIColumn = value
            MyBase.OnPropertyChanged("PIIColumn")
        End Set
    End Property

#End Region

End Class
