' Serializable record of one automated task's schedule and run state for one company, exchanged
' through data contracts and accepted by ScheduleDailyInterval.CanCalculateNextRunDate, which
' reads only NextRunDate and IsRunning. The key, date and settings properties call
' OnPropertyChanging before and OnPropertyChanged after each store. The display names in the first
' region call neither, and SkipCalculateNextRunDate calls only the second. Members marked
' IsRequired must be present in incoming data or the DataContractSerializer rejects the payload.
' The XML settings and offset strings are kept as raw text and never parsed here.
Imports SOLNEVAN.Framework.BusinessEntities
Imports System.Runtime.Serialization

''' <summary>
''' The fixed contract name keeps the wire name stable if the class is renamed. Every member below
''' is serialized under its explicit Name except SkipCalculateNextRunDate, which falls back to its
''' property name.
''' </summary>
<DataContract(Name:="AutomatedTaskPerCompanyDto")> _
Public Class AutomatedTaskPerCompanyDto
    Inherits ACT3DataValidationBase(Of AutomatedTaskPerCompanyDto)

#Region " Navigation Properties Values "
    ''' <summary>
    ''' Backing fields for display names. No code in this class derives them from the key
    ''' properties, so they hold only what a caller assigns, and Nothing when unset.
    ''' </summary>
    Private _TaskName As String
    Private _CompanyName As String
    Private _scheduleTypeName As String
    Private _scheduleTypeClassName As String
    Private _scheduleTypeAssemblyName As String

#End Region

#Region " Properties "
    ''' <summary>
    ''' TaskName is the only required member in this region, so deserialization fails when it is
    ''' absent from the incoming payload.
    ''' </summary>
    <DataMember(Name:="TaskName", IsRequired:=True)> _
    Public Overridable Property TaskName() As String
        Get
            Return _TaskName
        End Get
        Set(ByVal value As String)
            _TaskName = value
        End Set
    End Property

    <DataMember(Name:="CompanyName", IsRequired:=False)> _
    Public Overridable Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal value As String)
            _CompanyName = value
        End Set
    End Property

    ''' <summary>
    ''' ScheduleTypeName, ScheduleTypeClassName and ScheduleTypeAssemblyName are plain strings with
    ''' no validation or notification. This class neither loads the named type nor checks that the
    ''' three values agree.
    ''' </summary>
    <DataMember(Name:="ScheduleTypeName", IsRequired:=False)> _
    Public Overridable Property ScheduleTypeName() As String
        Get
            Return _scheduleTypeName
        End Get
        Set(ByVal value As String)
            _scheduleTypeName = value
        End Set
    End Property

    <DataMember(Name:="ScheduleTypeClassName", IsRequired:=False)> _
    Public Overridable Property ScheduleTypeClassName() As String
        Get
            Return _scheduleTypeClassName
        End Get
        Set(ByVal value As String)
            _scheduleTypeClassName = value
        End Set
    End Property

    <DataMember(Name:="ScheduleTypeAssemblyName", IsRequired:=False)> _
    Public Overridable Property ScheduleTypeAssemblyName() As String
        Get
            Return _scheduleTypeAssemblyName
        End Get
        Set(ByVal value As String)
            _scheduleTypeAssemblyName = value
        End Set
    End Property


#End Region
    ''' <summary>
    ''' Flag with no other use inside this class. It is optional on the wire, so a payload without
    ''' it deserializes as False.
    ''' </summary>
    Private _SkipCalculateNextRunDate As Boolean
    <DataMember()>
    Public Property SkipCalculateNextRunDate() As Boolean
        Get
            Return _SkipCalculateNextRunDate
        End Get
        Set(value As Boolean)
            _SkipCalculateNextRunDate = value
            ' No OnPropertyChanging call precedes the store here, unlike the key and schedule
            ' properties below.
            OnPropertyChanged("SkipCalculateNextRunDate")
        End Set
    End Property

    ''' <summary>
    ''' Primary key as a Long. It is 0 until assigned, and this class gives 0 no special meaning.
    ''' </summary>
    Private _pK_AutomatedTaskPerCompany As Long
    <DataMember(Name:="PK_AutomatedTaskPerCompany", IsRequired:=True)> _
    Public Overridable Property PK_AutomatedTaskPerCompany() As Long
        Get
            Return _pK_AutomatedTaskPerCompany
        End Get
        Set(ByVal value As Long)
            ' Each setter below keeps the same order: changing call, store, changed call. A
            ' handler run by the first call therefore still reads the old value through the
            ' getter.
            OnPropertyChanging("PK_AutomatedTaskPerCompany")
            _pK_AutomatedTaskPerCompany = value
            OnPropertyChanged("PK_AutomatedTaskPerCompany")
        End Set
    End Property


    ''' <summary>
    ''' FK_AutomatedTaskCatalog, FK_Company and FK_AutomatedTaskScheduleType are required Long keys.
    ''' Because a Long cannot be Nothing, an unset key is sent as 0 rather than left out.
    ''' </summary>
    Private _fK_AutomatedTaskCatalog As Long
    <DataMember(Name:="FK_AutomatedTaskCatalog", IsRequired:=True)> _
    Public Overridable Property FK_AutomatedTaskCatalog() As Long
        Get
            Return _fK_AutomatedTaskCatalog
        End Get
        Set(ByVal value As Long)
            OnPropertyChanging("FK_AutomatedTaskCatalog")
            _fK_AutomatedTaskCatalog = value
            OnPropertyChanged("FK_AutomatedTaskCatalog")
        End Set
    End Property


    Private _fK_Company As Long
    <DataMember(Name:="FK_Company", IsRequired:=True)> _
    Public Overridable Property FK_Company() As Long
        Get
            Return _fK_Company
        End Get
        Set(ByVal value As Long)
            OnPropertyChanging("FK_Company")
            _fK_Company = value
            OnPropertyChanged("FK_Company")
        End Set
    End Property


    Private _fK_AutomatedTaskScheduleType As Long
    <DataMember(Name:="FK_AutomatedTaskScheduleType", IsRequired:=True)> _
    Public Overridable Property FK_AutomatedTaskScheduleType() As Long
        Get
            Return _fK_AutomatedTaskScheduleType
        End Get
        Set(ByVal value As Long)
            OnPropertyChanging("FK_AutomatedTaskScheduleType")
            _fK_AutomatedTaskScheduleType = value
            OnPropertyChanged("FK_AutomatedTaskScheduleType")
        End Set
    End Property


    ''' <summary>
    ''' Required Date. An unassigned value is Date.MinValue, which is still emitted and so still
    ''' satisfies IsRequired.
    ''' </summary>
    Private _createdDate As Date
    <DataMember(Name:="CreatedDate", IsRequired:=True)> _
    Public Overridable Property CreatedDate() As Date
        Get
            Return _createdDate
        End Get
        Set(ByVal value As Date)
            OnPropertyChanging("CreatedDate")
            _createdDate = value
            OnPropertyChanged("CreatedDate")
        End Set
    End Property


    ''' <summary>
    ''' LastRunDate and NextRunDate are Nullable, so unlike CreatedDate they can be Nothing without
    ''' needing a sentinel date.
    ''' </summary>
    Private _lastRunDate As Nullable(Of Date)
    <DataMember(Name:="LastRunDate", IsRequired:=False)> _
    Public Overridable Property LastRunDate() As Nullable(Of Date)
        Get
            Return _lastRunDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            OnPropertyChanging("LastRunDate")
            _lastRunDate = value
            OnPropertyChanged("LastRunDate")
        End Set
    End Property


    ''' <summary>
    ''' Required flag. ScheduleDailyInterval.CanCalculateNextRunDate consults it only when
    ''' NextRunDate is set and not yet past, and refuses a recalculation while it is True.
    ''' </summary>
    Private _isRunning As Boolean
    <DataMember(Name:="IsRunning", IsRequired:=True)> _
    Public Overridable Property IsRunning() As Boolean
        Get
            Return _isRunning
        End Get
        Set(ByVal value As Boolean)
            OnPropertyChanging("IsRunning")
            _isRunning = value
            OnPropertyChanged("IsRunning")
        End Set
    End Property


    ''' <summary>
    ''' Compared with DateTime.Now by ScheduleDailyInterval.CanCalculateNextRunDate. Nothing or a
    ''' past value allows recalculation regardless of IsRunning. For example, a value one hour ahead
    ''' gives False with IsRunning True and True with IsRunning False.
    ''' </summary>
    Private _nextRunDate As Nullable(Of Date)
    <DataMember(Name:="NextRunDate", IsRequired:=False)> _
    Public Overridable Property NextRunDate() As Nullable(Of Date)
        Get
            Return _nextRunDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            OnPropertyChanging("NextRunDate")
            _nextRunDate = value
            OnPropertyChanged("NextRunDate")
        End Set
    End Property


    Private _startInmediately As Boolean
    <DataMember(Name:="StartInmediately", IsRequired:=True)> _
    Public Overridable Property StartInmediately() As Boolean
        Get
            Return _startInmediately
        End Get
        Set(ByVal value As Boolean)
            OnPropertyChanging("StartInmediately")
            _startInmediately = value
            OnPropertyChanged("StartInmediately")
        End Set
    End Property


    ''' <summary>
    ''' SettingsXml, ScheduleDefinitionXml, NotificationSettingsXml and TimeZoneDefinitionXml hold
    ''' serialized text verbatim. No setter validates or parses it, so malformed content surfaces
    ''' only where the text is later read.
    ''' </summary>
    Private _settingsXml As String
    <DataMember(Name:="SettingsXml", IsRequired:=False)> _
    Public Overridable Property SettingsXml() As String
        Get
            Return _settingsXml
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("SettingsXml")
            _settingsXml = value
            OnPropertyChanged("SettingsXml")
        End Set
    End Property


    Private _scheduleDefinitionXml As String
    <DataMember(Name:="ScheduleDefinitionXml", IsRequired:=False)> _
    Public Overridable Property ScheduleDefinitionXml() As String
        Get
            Return _scheduleDefinitionXml
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("ScheduleDefinitionXml")
            _scheduleDefinitionXml = value
            OnPropertyChanged("ScheduleDefinitionXml")
        End Set
    End Property


    ''' <summary>
    ''' Stored as given and not regenerated when ScheduleDefinitionXml changes, so the two drift
    ''' apart if only one is updated.
    ''' </summary>
    Private _scheduleDescription As String
    <DataMember(Name:="ScheduleDescription", IsRequired:=False)> _
    Public Overridable Property ScheduleDescription() As String
        Get
            Return _scheduleDescription
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("ScheduleDescription")
            _scheduleDescription = value
            OnPropertyChanged("ScheduleDescription")
        End Set
    End Property


    ''' <summary>
    ''' LastExecutionResult and LastExecutionMessage are free strings, and no fixed set of result
    ''' values is enforced here.
    ''' </summary>
    Private _lastExecutionResult As String
    <DataMember(Name:="LastExecutionResult", IsRequired:=False)> _
    Public Overridable Property LastExecutionResult() As String
        Get
            Return _lastExecutionResult
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("LastExecutionResult")
            _lastExecutionResult = value
            OnPropertyChanged("LastExecutionResult")
        End Set
    End Property


    Private _lastExecutionMessage As String
    <DataMember(Name:="LastExecutionMessage", IsRequired:=False)> _
    Public Overridable Property LastExecutionMessage() As String
        Get
            Return _lastExecutionMessage
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("LastExecutionMessage")
            _lastExecutionMessage = value
            OnPropertyChanged("LastExecutionMessage")
        End Set
    End Property


    Private _notificationSettingsXml As String
    <DataMember(Name:="NotificationSettingsXml", IsRequired:=False)> _
    Public Overridable Property NotificationSettingsXml() As String
        Get
            Return _notificationSettingsXml
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("NotificationSettingsXml")
            _notificationSettingsXml = value
            OnPropertyChanged("NotificationSettingsXml")
        End Set
    End Property


    ''' <summary>
    ''' The Nullable Boolean gives three states. In a Visual Basic If, a Nothing value behaves like
    ''' False, so callers that need to tell Nothing apart from False must test HasValue.
    ''' </summary>
    Private _active As Nullable(Of Boolean)
    <DataMember(Name:="Active", IsRequired:=False)> _
    Public Overridable Property Active() As Nullable(Of Boolean)
        Get
            Return _active
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            OnPropertyChanging("Active")
            _active = value
            OnPropertyChanged("Active")
        End Set
    End Property


    ''' <summary>
    ''' LastExecutionWinServiceName and LastExecutionComputerName record where the last run happened
    ''' only if a caller assigns them, since nothing in this class sets them.
    ''' </summary>
    Private _lastExecutionWinServiceName As String
    <DataMember(Name:="LastExecutionWinServiceName", IsRequired:=False)> _
    Public Overridable Property LastExecutionWinServiceName() As String
        Get
            Return _lastExecutionWinServiceName
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("LastExecutionWinServiceName")
            _lastExecutionWinServiceName = value
            OnPropertyChanged("LastExecutionWinServiceName")
        End Set
    End Property


    Private _lastExecutionComputerName As String
    <DataMember(Name:="LastExecutionComputerName", IsRequired:=False)> _
    Public Overridable Property LastExecutionComputerName() As String
        Get
            Return _lastExecutionComputerName
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("LastExecutionComputerName")
            _lastExecutionComputerName = value
            OnPropertyChanged("LastExecutionComputerName")
        End Set
    End Property


    Private _timeZoneDefinitionXml As String
    <DataMember(Name:="TimeZoneDefinitionXml", IsRequired:=False)> _
    Public Overridable Property TimeZoneDefinitionXml() As String
        Get
            Return _timeZoneDefinitionXml
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("TimeZoneDefinitionXml")
            _timeZoneDefinitionXml = value
            OnPropertyChanged("TimeZoneDefinitionXml")
        End Set
    End Property


    ''' <summary>
    ''' NextRunTimeZoneOffsets and LastExecutionTimeZoneOffsets are single strings, so any list of
    ''' offsets must be encoded into and decoded from text outside this class.
    ''' </summary>
    Private _nextRunTimeZoneOffsets As String
    <DataMember(Name:="NextRunTimeZoneOffsets", IsRequired:=False)> _
    Public Overridable Property NextRunTimeZoneOffsets() As String
        Get
            Return _nextRunTimeZoneOffsets
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("NextRunTimeZoneOffsets")
            _nextRunTimeZoneOffsets = value
            OnPropertyChanged("NextRunTimeZoneOffsets")
        End Set
    End Property


    Private _lastExecutionTimeZoneOffsets As String
    <DataMember(Name:="LastExecutionTimeZoneOffsets", IsRequired:=False)> _
    Public Overridable Property LastExecutionTimeZoneOffsets() As String
        Get
            Return _lastExecutionTimeZoneOffsets
        End Get
        Set(ByVal value As String)
            OnPropertyChanging("LastExecutionTimeZoneOffsets")
            _lastExecutionTimeZoneOffsets = value
            OnPropertyChanged("LastExecutionTimeZoneOffsets")
        End Set
    End Property


End Class
