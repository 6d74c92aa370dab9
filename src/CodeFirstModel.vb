' Defines five data-contract classes: image, data and internet server records, a database provider
' record, and a framework system record holding a version string, each inheriting
' ACT3DataValidationBase closed over the class itself. Every property follows one pattern: a
' private underscore field, an Overridable property tagged DataMember with an explicit wire name
' and IsRequired flag, and a setter that calls OnPropertyChanging with the name, stores the value,
' then calls OnPropertyChanged. The three server classes share company, connection, active,
' provider and connection-pool members; only ReportingConnectionInfo and _Default differ among
' them. No setter validates, trims or converts its input.
Imports SOLNEVAN.Framework.Common.BusinessEntities
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations.Schema

''' <summary>
''' The wire name ImageServerDto is fixed here rather than taken from the class name, so renaming
''' the class keeps serialized data compatible while editing this Name does not; the base class is
''' closed over ImageServerDto itself.
''' </summary>
<DataContract(Name:="ImageServerDto")>
Public Class ImageServerDto
    Inherits ACT3DataValidationBase(Of ImageServerDto)

    ''' <summary>
    ''' PK_ImageServer variable
    ''' </summary>
    Private _pK_ImageServer As Long

    ''' <summary>
    ''' PK_ImageServer
    ''' </summary>
    <DataMember(Name:="PK_ImageServer", IsRequired:=True)>
    Public Overridable Property PK_ImageServer() As Long
        Get
            Return _pK_ImageServer
        End Get
        Set(value As Long)
            ' Called before the field changes, so anything this call reaches can still read the
            ' old key through the property; the literal must match the property name exactly,
            ' since nothing ties the two together.
            OnPropertyChanging("PK_ImageServer")
            ' There is no equality test, so assigning the value already held still runs both
            ' notification calls.
            _pK_ImageServer = value
            ' Called after the store, so code it reaches reads the new key; moving it above the
            ' assignment would expose the stale value.
            OnPropertyChanged("PK_ImageServer")
        End Set
    End Property

    ''' <summary>
    ''' FK_Company variable
    ''' </summary>
    Private _fK_Company As Long

    ''' <summary>
    ''' IsRequired:=True makes DataContractSerializer throw when FK_Company is missing from the
    ''' input; as a non-nullable Long, an explicit 0 still passes.
    ''' </summary>
    <DataMember(Name:="FK_Company", IsRequired:=True)>
    Public Overridable Property FK_Company() As Long
        Get
            Return _fK_Company
        End Get
        Set(value As Long)
            ' Same bracketing as the key setter: notify, store, notify, with the name written as a
            ' literal that any rename must also update.
            OnPropertyChanging("FK_Company")
            _fK_Company = value
            OnPropertyChanged("FK_Company")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionInfo variable
    ''' </summary>
    Private _connectionInfo As String

    ''' <summary>
    ''' Optional: when the member is absent, deserialization leaves the field at Nothing, and the
    ''' setter stores Nothing, empty or any text without checking it.
    ''' </summary>
    <DataMember(Name:="ConnectionInfo", IsRequired:=False)>
    Public Overridable Property ConnectionInfo() As String
        Get
            Return _connectionInfo
        End Get
        Set(value As String)
            OnPropertyChanging("ConnectionInfo")
            _connectionInfo = value
            OnPropertyChanged("ConnectionInfo")
        End Set
    End Property

    ''' <summary>
    ''' Active variable
    ''' </summary>
    Private _active As Nullable(Of Boolean)

    ''' <summary>
    ''' Three states: True, False, or Nothing when the flag was never supplied; an If on Nothing
    ''' takes the False branch, so code that must tell unset from False has to test HasValue.
    ''' </summary>
    <DataMember(Name:="Active", IsRequired:=False)>
    Public Overridable Property Active() As Nullable(Of Boolean)
        Get
            Return _active
        End Get
        Set(value As Nullable(Of Boolean))
            OnPropertyChanging("Active")
            _active = value
            OnPropertyChanged("Active")
        End Set
    End Property

    ''' <summary>
    ''' _Default variable
    ''' </summary>
    Private __default As Nullable(Of Boolean)

    ''' <summary>
    ''' Default is a reserved word in Visual Basic, so the property and its wire name start with an
    ''' underscore, and the backing field takes a second one to keep the underscore prefix every
    ''' field here uses.
    ''' </summary>
    <DataMember(Name:="_Default", IsRequired:=False)>
    Public Overridable Property _Default() As Nullable(Of Boolean)
        Get
            Return __default
        End Get
        Set(value As Nullable(Of Boolean))
            ' The notification name includes the leading underscore, matching the property as
            ' declared.
            OnPropertyChanging("_Default")
            __default = value
            OnPropertyChanged("_Default")
        End Set
    End Property

    ''' <summary>
    ''' FK_DataBaseProvider variable
    ''' </summary>
    Private _fK_DataBaseProvider As Nullable(Of Long)

    ''' <summary>
    ''' Optional numeric reference; Nothing means no provider was given, and the setter accepts any
    ''' Long without checking it against a DataBaseProviderDto key or DataBaseProviderEnum.
    ''' </summary>
    <DataMember(Name:="FK_DataBaseProvider", IsRequired:=False)>
    Public Overridable Property FK_DataBaseProvider() As Nullable(Of Long)
        Get
            Return _fK_DataBaseProvider
        End Get
        Set(value As Nullable(Of Long))
            OnPropertyChanging("FK_DataBaseProvider")
            _fK_DataBaseProvider = value
            OnPropertyChanged("FK_DataBaseProvider")
        End Set
    End Property

    ''' <summary>
    ''' ReportingConnectionInfo variable
    ''' </summary>
    Private _reportingConnectionInfo As String

    ''' <summary>
    ''' Only ImageServerDto and DataServerDto declare this member; InternetServerDto has none, so
    ''' copying values across these classes has to skip it for internet servers.
    ''' </summary>
    <DataMember(Name:="ReportingConnectionInfo", IsRequired:=False)>
    Public Overridable Property ReportingConnectionInfo() As String
        Get
            Return _reportingConnectionInfo
        End Get
        Set(value As String)
            OnPropertyChanging("ReportingConnectionInfo")
            _reportingConnectionInfo = value
            OnPropertyChanged("ReportingConnectionInfo")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolReserved variable
    ''' </summary>
    Private _connectionPoolReserved As Nullable(Of Integer)

    ''' <summary>
    ''' This and the four pool settings after it are Nullable(Of Integer) with no range check:
    ''' Nothing marks a value not supplied, and zero or negative numbers are stored as given.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolReserved", IsRequired:=False)>
    Public Overridable Property ConnectionPoolReserved() As Nullable(Of Integer)
        Get
            Return _connectionPoolReserved
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolReserved")
            _connectionPoolReserved = value
            OnPropertyChanged("ConnectionPoolReserved")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMinIdle variable
    ''' </summary>
    Private _connectionPoolMinIdle As Nullable(Of Integer)

    ''' <summary>
    ''' No rule links this to ConnectionPoolMaxIdle; a minimum of 10 with a maximum of 5 is stored
    ''' unchanged, since each setter looks only at its own value.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolMinIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMinIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMinIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMinIdle")
            _connectionPoolMinIdle = value
            OnPropertyChanged("ConnectionPoolMinIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxIdle variable
    ''' </summary>
    Private _connectionPoolMaxIdle As Nullable(Of Integer)

    ''' <summary>
    ''' Upper idle count, set independently of ConnectionPoolMinIdle and ConnectionPoolReserved.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolMaxIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxIdle")
            _connectionPoolMaxIdle = value
            OnPropertyChanged("ConnectionPoolMaxIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxConnectionAge variable
    ''' </summary>
    Private _connectionPoolMaxConnectionAge As Nullable(Of Integer)

    ''' <summary>
    ''' Stored as a bare integer; no unit or conversion is applied in this class.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolMaxConnectionAge", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxConnectionAge() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxConnectionAge
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxConnectionAge")
            _connectionPoolMaxConnectionAge = value
            OnPropertyChanged("ConnectionPoolMaxConnectionAge")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolActiveConnectionTimeout variable
    ''' </summary>
    Private _connectionPoolActiveConnectionTimeout As Nullable(Of Integer)

    ''' <summary>
    ''' Last member of the class; its wire name, like the others, is set explicitly, so renaming the
    ''' property alone does not change the serialized form.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolActiveConnectionTimeout", IsRequired:=False)>
    Public Overridable Property ConnectionPoolActiveConnectionTimeout() As Nullable(Of Integer)
        Get
            Return _connectionPoolActiveConnectionTimeout
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolActiveConnectionTimeout")
            _connectionPoolActiveConnectionTimeout = value
            OnPropertyChanged("ConnectionPoolActiveConnectionTimeout")
        End Set
    End Property

End Class

''' <summary>
''' DataServerDto repeats ImageServerDto's members except _Default, under its own wire name and with
''' its base class closed over DataServerDto.
''' </summary>
<DataContract(Name:="DataServerDto")>
Public Class DataServerDto
    Inherits ACT3DataValidationBase(Of DataServerDto)

    ''' <summary>
    ''' PK_DataServer variable
    ''' </summary>
    Private _pK_DataServer As Long

    ''' <summary>
    ''' PK_DataServer
    ''' </summary>
    <DataMember(Name:="PK_DataServer", IsRequired:=True)>
    Public Overridable Property PK_DataServer() As Long
        Get
            Return _pK_DataServer
        End Get
        Set(value As Long)
            ' Notification names are plain strings, so renaming PK_DataServer means changing this
            ' literal, the one after the store and the DataMember Name together.
            OnPropertyChanging("PK_DataServer")
            _pK_DataServer = value
            OnPropertyChanged("PK_DataServer")
        End Set
    End Property

    ''' <summary>
    ''' FK_Company variable
    ''' </summary>
    Private _fK_Company As Long

    ''' <summary>
    ''' Required like the key: a payload without FK_Company fails deserialization instead of
    ''' yielding 0.
    ''' </summary>
    <DataMember(Name:="FK_Company", IsRequired:=True)>
    Public Overridable Property FK_Company() As Long
        Get
            Return _fK_Company
        End Get
        Set(value As Long)
            OnPropertyChanging("FK_Company")
            _fK_Company = value
            OnPropertyChanged("FK_Company")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionInfo variable
    ''' </summary>
    Private _connectionInfo As String

    ''' <summary>
    ''' Text is kept exactly as assigned; no parsing or format check happens here.
    ''' </summary>
    <DataMember(Name:="ConnectionInfo", IsRequired:=False)>
    Public Overridable Property ConnectionInfo() As String
        Get
            Return _connectionInfo
        End Get
        Set(value As String)
            OnPropertyChanging("ConnectionInfo")
            _connectionInfo = value
            OnPropertyChanged("ConnectionInfo")
        End Set
    End Property

    ''' <summary>
    ''' Active variable
    ''' </summary>
    Private _active As Nullable(Of Boolean)

    ''' <summary>
    ''' Active stays Nothing when absent from the input, which is distinct from an explicit False.
    ''' </summary>
    <DataMember(Name:="Active", IsRequired:=False)>
    Public Overridable Property Active() As Nullable(Of Boolean)
        Get
            Return _active
        End Get
        Set(value As Nullable(Of Boolean))
            OnPropertyChanging("Active")
            _active = value
            OnPropertyChanged("Active")
        End Set
    End Property

    ''' <summary>
    ''' FK_DataBaseProvider variable
    ''' </summary>
    Private _fK_DataBaseProvider As Nullable(Of Long)

    ''' <summary>
    ''' Nullable, so a data server can exist with no provider; nothing here checks that
    ''' ConnectionInfo suits the provider number.
    ''' </summary>
    <DataMember(Name:="FK_DataBaseProvider", IsRequired:=False)>
    Public Overridable Property FK_DataBaseProvider() As Nullable(Of Long)
        Get
            Return _fK_DataBaseProvider
        End Get
        Set(value As Nullable(Of Long))
            OnPropertyChanging("FK_DataBaseProvider")
            _fK_DataBaseProvider = value
            OnPropertyChanged("FK_DataBaseProvider")
        End Set
    End Property

    ''' <summary>
    ''' ReportingConnectionInfo variable
    ''' </summary>
    Private _reportingConnectionInfo As String

    ''' <summary>
    ''' Kept apart from ConnectionInfo: setting one leaves the other unchanged, and either can be
    ''' Nothing while the other is filled.
    ''' </summary>
    <DataMember(Name:="ReportingConnectionInfo", IsRequired:=False)>
    Public Overridable Property ReportingConnectionInfo() As String
        Get
            Return _reportingConnectionInfo
        End Get
        Set(value As String)
            OnPropertyChanging("ReportingConnectionInfo")
            _reportingConnectionInfo = value
            OnPropertyChanged("ReportingConnectionInfo")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolReserved variable
    ''' </summary>
    Private _connectionPoolReserved As Nullable(Of Integer)

    ''' <summary>
    ''' The pool settings below mirror ImageServerDto's: optional integers, unchecked, with Nothing
    ''' meaning not supplied.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolReserved", IsRequired:=False)>
    Public Overridable Property ConnectionPoolReserved() As Nullable(Of Integer)
        Get
            Return _connectionPoolReserved
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolReserved")
            _connectionPoolReserved = value
            OnPropertyChanged("ConnectionPoolReserved")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMinIdle variable
    ''' </summary>
    Private _connectionPoolMinIdle As Nullable(Of Integer)

    ''' <summary>
    ''' Accepts any integer, including values above ConnectionPoolMaxIdle.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolMinIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMinIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMinIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMinIdle")
            _connectionPoolMinIdle = value
            OnPropertyChanged("ConnectionPoolMinIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxIdle variable
    ''' </summary>
    Private _connectionPoolMaxIdle As Nullable(Of Integer)

    <DataMember(Name:="ConnectionPoolMaxIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxIdle")
            _connectionPoolMaxIdle = value
            OnPropertyChanged("ConnectionPoolMaxIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxConnectionAge variable
    ''' </summary>
    Private _connectionPoolMaxConnectionAge As Nullable(Of Integer)

    <DataMember(Name:="ConnectionPoolMaxConnectionAge", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxConnectionAge() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxConnectionAge
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxConnectionAge")
            _connectionPoolMaxConnectionAge = value
            OnPropertyChanged("ConnectionPoolMaxConnectionAge")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolActiveConnectionTimeout variable
    ''' </summary>
    Private _connectionPoolActiveConnectionTimeout As Nullable(Of Integer)

    ''' <summary>
    ''' Overridable: a derived class that overrides this setter without calling the base version
    ''' skips both notification calls.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolActiveConnectionTimeout", IsRequired:=False)>
    Public Overridable Property ConnectionPoolActiveConnectionTimeout() As Nullable(Of Integer)
        Get
            Return _connectionPoolActiveConnectionTimeout
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolActiveConnectionTimeout")
            _connectionPoolActiveConnectionTimeout = value
            OnPropertyChanged("ConnectionPoolActiveConnectionTimeout")
        End Set
    End Property

End Class

''' <summary>
''' InternetServerDto has no ReportingConnectionInfo and no _Default, so each instance carries a
''' single connection string; its base is closed over InternetServerDto.
''' </summary>
<DataContract(Name:="InternetServerDto")>
Public Class InternetServerDto
    Inherits ACT3DataValidationBase(Of InternetServerDto)

    ''' <summary>
    ''' PK_InternetServer variable
    ''' </summary>
    Private _pK_InternetServer As Long

    ''' <summary>
    ''' PK_InternetServer
    ''' </summary>
    <DataMember(Name:="PK_InternetServer", IsRequired:=True)>
    Public Overridable Property PK_InternetServer() As Long
        Get
            Return _pK_InternetServer
        End Get
        Set(value As Long)
            ' Same notify, store, notify order as the other classes, so code reached from the two
            ' calls sees the old PK_InternetServer first and the new one second.
            OnPropertyChanging("PK_InternetServer")
            _pK_InternetServer = value
            OnPropertyChanged("PK_InternetServer")
        End Set
    End Property

    ''' <summary>
    ''' FK_Company variable
    ''' </summary>
    Private _fK_Company As Long

    ''' <summary>
    ''' Required on the wire; a non-nullable Long cannot be Nothing, so an unset company reads as 0
    ''' only when the object was built in code and never assigned.
    ''' </summary>
    <DataMember(Name:="FK_Company", IsRequired:=True)>
    Public Overridable Property FK_Company() As Long
        Get
            Return _fK_Company
        End Get
        Set(value As Long)
            OnPropertyChanging("FK_Company")
            _fK_Company = value
            OnPropertyChanged("FK_Company")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionInfo variable
    ''' </summary>
    Private _connectionInfo As String

    ''' <summary>
    ''' The only connection string on this class, stored without checks.
    ''' </summary>
    <DataMember(Name:="ConnectionInfo", IsRequired:=False)>
    Public Overridable Property ConnectionInfo() As String
        Get
            Return _connectionInfo
        End Get
        Set(value As String)
            OnPropertyChanging("ConnectionInfo")
            _connectionInfo = value
            OnPropertyChanged("ConnectionInfo")
        End Set
    End Property

    ''' <summary>
    ''' Active variable
    ''' </summary>
    Private _active As Nullable(Of Boolean)

    ''' <summary>
    ''' Three-valued like the Active flags on the other server classes; Nothing survives
    ''' serialization as a distinct value.
    ''' </summary>
    <DataMember(Name:="Active", IsRequired:=False)>
    Public Overridable Property Active() As Nullable(Of Boolean)
        Get
            Return _active
        End Get
        Set(value As Nullable(Of Boolean))
            OnPropertyChanging("Active")
            _active = value
            OnPropertyChanged("Active")
        End Set
    End Property

    ''' <summary>
    ''' FK_DataBaseProvider variable
    ''' </summary>
    Private _fK_DataBaseProvider As Nullable(Of Long)

    ''' <summary>
    ''' Optional and unchecked here too, so an internet server may carry no provider at all.
    ''' </summary>
    <DataMember(Name:="FK_DataBaseProvider", IsRequired:=False)>
    Public Overridable Property FK_DataBaseProvider() As Nullable(Of Long)
        Get
            Return _fK_DataBaseProvider
        End Get
        Set(value As Nullable(Of Long))
            OnPropertyChanging("FK_DataBaseProvider")
            _fK_DataBaseProvider = value
            OnPropertyChanged("FK_DataBaseProvider")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolReserved variable
    ''' </summary>
    Private _connectionPoolReserved As Nullable(Of Integer)

    ''' <summary>
    ''' Reserved count is independent of the idle limits below; none of the four pool values
    ''' constrains another.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolReserved", IsRequired:=False)>
    Public Overridable Property ConnectionPoolReserved() As Nullable(Of Integer)
        Get
            Return _connectionPoolReserved
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolReserved")
            _connectionPoolReserved = value
            OnPropertyChanged("ConnectionPoolReserved")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMinIdle variable
    ''' </summary>
    Private _connectionPoolMinIdle As Nullable(Of Integer)

    <DataMember(Name:="ConnectionPoolMinIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMinIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMinIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMinIdle")
            _connectionPoolMinIdle = value
            OnPropertyChanged("ConnectionPoolMinIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxIdle variable
    ''' </summary>
    Private _connectionPoolMaxIdle As Nullable(Of Integer)

    <DataMember(Name:="ConnectionPoolMaxIdle", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxIdle() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxIdle
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxIdle")
            _connectionPoolMaxIdle = value
            OnPropertyChanged("ConnectionPoolMaxIdle")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolMaxConnectionAge variable
    ''' </summary>
    Private _connectionPoolMaxConnectionAge As Nullable(Of Integer)

    ''' <summary>
    ''' Integer width limits this to the Int32 range; a larger number in the input makes
    ''' deserialization fail rather than wrap.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolMaxConnectionAge", IsRequired:=False)>
    Public Overridable Property ConnectionPoolMaxConnectionAge() As Nullable(Of Integer)
        Get
            Return _connectionPoolMaxConnectionAge
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolMaxConnectionAge")
            _connectionPoolMaxConnectionAge = value
            OnPropertyChanged("ConnectionPoolMaxConnectionAge")
        End Set
    End Property

    ''' <summary>
    ''' ConnectionPoolActiveConnectionTimeout variable
    ''' </summary>
    Private _connectionPoolActiveConnectionTimeout As Nullable(Of Integer)

    ''' <summary>
    ''' Ends the internet server contract; any member added after this needs its own DataMember
    ''' attribute to be serialized, since DataContractSerializer ignores unmarked members of a
    ''' DataContract type.
    ''' </summary>
    <DataMember(Name:="ConnectionPoolActiveConnectionTimeout", IsRequired:=False)>
    Public Overridable Property ConnectionPoolActiveConnectionTimeout() As Nullable(Of Integer)
        Get
            Return _connectionPoolActiveConnectionTimeout
        End Get
        Set(value As Nullable(Of Integer))
            OnPropertyChanging("ConnectionPoolActiveConnectionTimeout")
            _connectionPoolActiveConnectionTimeout = value
            OnPropertyChanged("ConnectionPoolActiveConnectionTimeout")
        End Set
    End Property

End Class

''' <summary>
''' Describes a database provider by key, name and description; unlike the server classes, its text
''' member Name is required.
''' </summary>
<DataContract(Name:="DataBaseProviderDto")>
Public Class DataBaseProviderDto
    Inherits ACT3DataValidationBase(Of DataBaseProviderDto)

    ''' <summary>
    ''' PK_DataBaseProvider variable
    ''' </summary>
    Private _pK_DataBaseProvider As Long

    ''' <summary>
    ''' PK_DataBaseProvider
    ''' </summary>
    <DataMember(Name:="PK_DataBaseProvider", IsRequired:=True)>
    Public Overridable Property PK_DataBaseProvider() As Long
        Get
            Return _pK_DataBaseProvider
        End Get
        Set(value As Long)
            ' The name passed here must stay in step with the property name, as in every setter of
            ' this file.
            OnPropertyChanging("PK_DataBaseProvider")
            _pK_DataBaseProvider = value
            OnPropertyChanged("PK_DataBaseProvider")
        End Set
    End Property

    ''' <summary>
    ''' Name variable
    ''' </summary>
    Private _name As String

    ''' <summary>
    ''' IsRequired:=True on a String only demands that the member appear in the input; an empty
    ''' value still satisfies it.
    ''' </summary>
    <DataMember(Name:="Name", IsRequired:=True)>
    Public Overridable Property Name() As String
        Get
            Return _name
        End Get
        Set(value As String)
            OnPropertyChanging("Name")
            _name = value
            OnPropertyChanged("Name")
        End Set
    End Property

    ''' <summary>
    ''' Description variable
    ''' </summary>
    Private _description As String

    ''' <summary>
    ''' Optional; stays Nothing when absent from the input.
    ''' </summary>
    <DataMember(Name:="Description", IsRequired:=False)>
    Public Overridable Property Description() As String
        Get
            Return _description
        End Get
        Set(value As String)
            OnPropertyChanging("Description")
            _description = value
            OnPropertyChanged("Description")
        End Set
    End Property

End Class

''' <summary>
''' Holds a key and a required version string; the class itself does not parse or compare versions.
''' </summary>
<DataContract(Name:="FrameworkSystemDto")>
Public Class FrameworkSystemDto
    Inherits ACT3DataValidationBase(Of FrameworkSystemDto)

    ''' <summary>
    ''' PK_FrameworkSystem variable
    ''' </summary>
    Private _pK_FrameworkSystem As Long

    ''' <summary>
    ''' PK_FrameworkSystem
    ''' </summary>
    <DataMember(Name:="PK_FrameworkSystem", IsRequired:=True)>
    Public Overridable Property PK_FrameworkSystem() As Long
        Get
            Return _pK_FrameworkSystem
        End Get
        Set(value As Long)
            ' As elsewhere, the old key is still in place when this call runs, and the new one
            ' only after the next line.
            OnPropertyChanging("PK_FrameworkSystem")
            _pK_FrameworkSystem = value
            OnPropertyChanged("PK_FrameworkSystem")
        End Set
    End Property

    ''' <summary>
    ''' DBVersion variable
    ''' </summary>
    Private _dBVersion As String

    ''' <summary>
    ''' Kept as a String rather than a number: ordinal comparison would place "10" before "9", so
    ''' code comparing versions has to parse them itself.
    ''' </summary>
    <DataMember(Name:="DBVersion", IsRequired:=True)>
    Public Overridable Property DBVersion() As String
        Get
            Return _dBVersion
        End Get
        Set(value As String)
            ' Notifies with the literal "DBVersion", which matches both the property and its
            ' DataMember Name.
            OnPropertyChanging("DBVersion")
            _dBVersion = value
            OnPropertyChanged("DBVersion")
        End Set
    End Property

End Class
