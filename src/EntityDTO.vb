' Defines five serializable data-transfer classes for applications, their versions, version files,
' release notes and automated-task execution log entries. Every class follows one pattern. Each
' property wraps a private backing field. Each setter calls OnPropertyChanging before the write
' and OnPropertyChanged after it, passing the property name as a string literal. The DataContract
' and DataMember names fix the names used on the wire, so renaming a class or property in code
' leaves the serialized form unchanged. Renaming a Name:= value, however, breaks compatibility
' with peers that still use the old name.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Passes its own type as the type argument of its base class, as every class here does, so each
''' class needs its own matching Inherits line. Its empty Public Methods region adds no members, so
''' all behaviour beyond the properties comes from the base.
''' </summary>
<DataContract(Name:="ApplicationDto")> _
Public Class ApplicationDto
    Inherits ACT3DataValidationBase(Of ApplicationDto)

    #Region "Public Methods"
    #End Region

    #Region " Public Properties"

    ''' <summary>
    ''' IsRequired:=True makes the DataContractSerializer reject incoming data that lacks this
    ''' member with a SerializationException. Without it, a missing key would arrive silently as 0.
    ''' </summary>
    <DataMember(Name:="PK_Application", IsRequired:=True)> _
    Public Overridable Property PK_Application() As Long 
        Get
            Return Me._pK_Application
        End Get
        Set(ByVal value As Long)
        
            ' The string passed here must match the property name exactly, because the base
            ' receives only this literal. A typo would raise notifications for a property that
            ' does not exist, and a rename of the property does not update the literal. There is
            ' no equality check, so assigning the current value still raises both notifications.
            Me.OnPropertyChanging("PK_Application")
            Me._pK_Application = value
            Me.OnPropertyChanged("PK_Application")
        End Set
    End Property
    ''' <summary>
    ''' Required only means the element must be present in incoming data. The setter accepts Nothing
    ''' and any length, so limits on the text are not enforced by this property.
    ''' </summary>
    <DataMember(Name:="Name", IsRequired:=True)> _
    Public Overridable Property Name() As String 
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Name")
            Me._name = value
            Me.OnPropertyChanged("Name")
        End Set
    End Property
    ''' <summary>
    ''' Optional member: if it is absent from incoming data, the setter is not called and
    ''' _description keeps its default, Nothing.
    ''' </summary>
    <DataMember(Name:="Description", IsRequired:=false)> _
    Public Overridable Property Description() As String 
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Description")
            Me._description = value
            Me.OnPropertyChanged("Description")
        End Set
    End Property
    ''' <summary>
    ''' Required so that a missing flag fails deserialization instead of reading as False, which
    ''' would look like a deliberately inactive record.
    ''' </summary>
    <DataMember(Name:="Active", IsRequired:=True)> _
    Public Overridable Property Active() As Boolean 
        Get
            Return Me._active
        End Get
        Set(ByVal value As Boolean)
        
            Me.OnPropertyChanging("Active")
            Me._active = value
            Me.OnPropertyChanged("Active")
        End Set
    End Property

    #End Region



    #Region " Private properties "

    ''' <summary>
    ''' The DataMember attributes sit on the properties, not on these fields. The serializer
    ''' therefore reads and writes through the getters and setters, and deserialization raises the
    ''' change notifications once per member it sets.
    ''' </summary>
    Private _pK_Application As Long
    Private _name As String
    Private _description As String
    Private _active As Boolean
    #End Region

End Class

''' <summary>
''' Has the same structure as ApplicationDto: every member except none is required, and each setter
''' notifies around the field write.
''' </summary>
<DataContract(Name:="ApplicationVersionDto")> _
Public Class ApplicationVersionDto
    Inherits ACT3DataValidationBase(Of ApplicationVersionDto)

    #Region "Public Methods"
    #End Region

    #Region " Public Properties"

    <DataMember(Name:="PK_ApplicationVersion", IsRequired:=True)> _
    Public Overridable Property PK_ApplicationVersion() As Long 
        Get
            Return Me._pK_ApplicationVersion
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("PK_ApplicationVersion")
            Me._pK_ApplicationVersion = value
            Me.OnPropertyChanged("PK_ApplicationVersion")
        End Set
    End Property
    ''' <summary>
    ''' This is a plain Long with no link to any other object in this code. Nothing here checks that
    ''' the value matches an existing record, and an unset value is 0.
    ''' </summary>
    <DataMember(Name:="FK_Application", IsRequired:=True)> _
    Public Overridable Property FK_Application() As Long 
        Get
            Return Me._fK_Application
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("FK_Application")
            Me._fK_Application = value
            Me.OnPropertyChanged("FK_Application")
        End Set
    End Property
    <DataMember(Name:="Version", IsRequired:=True)> _
    Public Overridable Property Version() As String 
        Get
            Return Me._version
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Version")
            Me._version = value
            Me.OnPropertyChanged("Version")
        End Set
    End Property
    ''' <summary>
    ''' IsCurrent and Active are independent flags; the class lets both be False or both be True at
    ''' once.
    ''' </summary>
    <DataMember(Name:="IsCurrent", IsRequired:=True)> _
    Public Overridable Property IsCurrent() As Boolean 
        Get
            Return Me._isCurrent
        End Get
        Set(ByVal value As Boolean)
        
            Me.OnPropertyChanging("IsCurrent")
            Me._isCurrent = value
            Me.OnPropertyChanged("IsCurrent")
        End Set
    End Property
    ''' <summary>
    ''' PublishDate is a non-nullable System.DateTime, so an instance built with New and never
    ''' assigned holds DateTime.MinValue rather than "no date". IsRequired only guards deserialized
    ''' input, not objects created in code.
    ''' </summary>
    <DataMember(Name:="PublishDate", IsRequired:=True)> _
    Public Overridable Property PublishDate() As System.DateTime 
        Get
            Return Me._publishDate
        End Get
        Set(ByVal value As System.DateTime)
        
            Me.OnPropertyChanging("PublishDate")
            Me._publishDate = value
            Me.OnPropertyChanged("PublishDate")
        End Set
    End Property
    <DataMember(Name:="Active", IsRequired:=True)> _
    Public Overridable Property Active() As Boolean 
        Get
            Return Me._active
        End Get
        Set(ByVal value As Boolean)
        
            ' Notifications fire in the same order as in the other setters: changing first, then
            ' the field write, then changed.
            Me.OnPropertyChanging("Active")
            Me._active = value
            Me.OnPropertyChanged("Active")
        End Set
    End Property

    #End Region



    #Region " Private properties "

    Private _pK_ApplicationVersion As Long
    Private _fK_Application As Long
    Private _version As String
    Private _isCurrent As Boolean
    Private _publishDate As System.DateTime
    Private _active As Boolean
    #End Region

End Class

''' <summary>
''' Carries a file body together with its metadata. Only the two keys and Active are required; the
''' name, content and zip flag may be absent.
''' </summary>
<DataContract(Name:="ApplicationVersionFileDto")> _
Public Class ApplicationVersionFileDto
    Inherits ACT3DataValidationBase(Of ApplicationVersionFileDto)

    #Region "Public Methods"
    #End Region

    #Region " Public Properties"

    <DataMember(Name:="PK_ApplicationVersionFile", IsRequired:=True)> _
    Public Overridable Property PK_ApplicationVersionFile() As Long 
        Get
            Return Me._pK_ApplicationVersionFile
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("PK_ApplicationVersionFile")
            Me._pK_ApplicationVersionFile = value
            Me.OnPropertyChanged("PK_ApplicationVersionFile")
        End Set
    End Property
    <DataMember(Name:="FK_ApplicationVersion", IsRequired:=True)> _
    Public Overridable Property FK_ApplicationVersion() As Long 
        Get
            Return Me._fK_ApplicationVersion
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("FK_ApplicationVersion")
            Me._fK_ApplicationVersion = value
            Me.OnPropertyChanged("FK_ApplicationVersion")
        End Set
    End Property
    <DataMember(Name:="FileName", IsRequired:=false)> _
    Public Overridable Property FileName() As String 
        Get
            Return Me._fileName
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("FileName")
            Me._fileName = value
            Me.OnPropertyChanged("FileName")
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the caller's array reference and the getter returns that same reference.
    ''' Changing elements of the array after assignment therefore changes this object's content
    ''' without raising any notification. Only assigning a new array notifies.
    ''' </summary>
    <DataMember(Name:="FileContent", IsRequired:=false)> _
    Public Overridable Property FileContent() As Byte() 
        Get
            Return Me._fileContent
        End Get
        Set(ByVal value As Byte())
        
            Me.OnPropertyChanging("FileContent")
            Me._fileContent = value
            Me.OnPropertyChanged("FileContent")
        End Set
    End Property
    ''' <summary>
    ''' Nullable(Of Boolean) gives three states, and an absent member leaves it as Nothing. Code
    ''' that reads .Value without checking HasValue will throw for records that never set the flag.
    ''' </summary>
    <DataMember(Name:="IsZipped", IsRequired:=false)> _
    Public Overridable Property IsZipped() As System.Nullable(Of Boolean)
        Get
            Return Me._isZipped
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
        
            Me.OnPropertyChanging("IsZipped")
            Me._isZipped = value
            Me.OnPropertyChanged("IsZipped")
        End Set
    End Property
    <DataMember(Name:="Active", IsRequired:=True)> _
    Public Overridable Property Active() As Boolean 
        Get
            Return Me._active
        End Get
        Set(ByVal value As Boolean)
        
            Me.OnPropertyChanging("Active")
            Me._active = value
            Me.OnPropertyChanged("Active")
        End Set
    End Property

    #End Region



    #Region " Private properties "

    Private _pK_ApplicationVersionFile As Long
    Private _fK_ApplicationVersion As Long
    Private _fileName As String
    Private _fileContent As Byte()
    Private _isZipped As System.Nullable(Of Boolean)
    ''' <summary>
    ''' Active is the only non-key required flag of this class; because it is a Boolean, it defaults
    ''' to False when an object is built in code.
    ''' </summary>
    Private _active As Boolean
    #End Region

End Class

''' <summary>
''' All fourteen members are marked IsRequired:=True, including the strings. An incoming message
''' missing any one of them, even Description or AssignedTo, fails deserialization as a whole.
''' </summary>
<DataContract(Name:="ApplicationVersionReleaseNoteDto")> _
Public Class ApplicationVersionReleaseNoteDto
    Inherits ACT3DataValidationBase(Of ApplicationVersionReleaseNoteDto)

    #Region "Public Methods"
    #End Region

    #Region " Public Properties"

    <DataMember(Name:="PK_ApplicationVersionReleaseNote", IsRequired:=True)> _
    Public Overridable Property PK_ApplicationVersionReleaseNote() As Long 
        Get
            Return Me._pK_ApplicationVersionReleaseNote
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("PK_ApplicationVersionReleaseNote")
            Me._pK_ApplicationVersionReleaseNote = value
            Me.OnPropertyChanged("PK_ApplicationVersionReleaseNote")
        End Set
    End Property
    ''' <summary>
    ''' WorkItemID is a separate Long from the primary key above. Nothing in this class keeps the
    ''' two related or unique.
    ''' </summary>
    <DataMember(Name:="WorkItemID", IsRequired:=True)> _
    Public Overridable Property WorkItemID() As Long 
        Get
            Return Me._workItemID
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("WorkItemID")
            Me._workItemID = value
            Me.OnPropertyChanged("WorkItemID")
        End Set
    End Property
    ''' <summary>
    ''' The value is stored as a plain String without parsing, so malformed text is accepted
    ''' unchanged.
    ''' </summary>
    <DataMember(Name:="URL", IsRequired:=True)> _
    Public Overridable Property URL() As String 
        Get
            Return Me._uRL
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("URL")
            Me._uRL = value
            Me.OnPropertyChanged("URL")
        End Set
    End Property
    <DataMember(Name:="Name", IsRequired:=True)> _
    Public Overridable Property Name() As String 
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Name")
            Me._name = value
            Me.OnPropertyChanged("Name")
        End Set
    End Property
    <DataMember(Name:="Description", IsRequired:=True)> _
    Public Overridable Property Description() As String 
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Description")
            Me._description = value
            Me.OnPropertyChanged("Description")
        End Set
    End Property
    <DataMember(Name:="Type", IsRequired:=True)> _
    Public Overridable Property Type() As String 
        Get
            Return Me._type
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Type")
            Me._type = value
            Me.OnPropertyChanged("Type")
        End Set
    End Property
    ''' <summary>
    ''' The three date members below are non-nullable DateTime values, so a note with no completion
    ''' cannot be expressed as an empty value. An unset CompletedDate reads as DateTime.MinValue.
    ''' </summary>
    <DataMember(Name:="CreatedDate", IsRequired:=True)> _
    Public Overridable Property CreatedDate() As System.DateTime 
        Get
            Return Me._createdDate
        End Get
        Set(ByVal value As System.DateTime)
        
            Me.OnPropertyChanging("CreatedDate")
            Me._createdDate = value
            Me.OnPropertyChanged("CreatedDate")
        End Set
    End Property
    <DataMember(Name:="LastModifiedDate", IsRequired:=True)> _
    Public Overridable Property LastModifiedDate() As System.DateTime 
        Get
            Return Me._lastModifiedDate
        End Get
        Set(ByVal value As System.DateTime)
        
            Me.OnPropertyChanging("LastModifiedDate")
            Me._lastModifiedDate = value
            Me.OnPropertyChanged("LastModifiedDate")
        End Set
    End Property
    <DataMember(Name:="CompletedDate", IsRequired:=True)> _
    Public Overridable Property CompletedDate() As System.DateTime 
        Get
            Return Me._completedDate
        End Get
        Set(ByVal value As System.DateTime)
        
            Me.OnPropertyChanging("CompletedDate")
            Me._completedDate = value
            Me.OnPropertyChanged("CompletedDate")
        End Set
    End Property
    ''' <summary>
    ''' The text is stored as given, and the setter applies no length or content check.
    ''' </summary>
    <DataMember(Name:="ReleaseNote", IsRequired:=True)> _
    Public Overridable Property ReleaseNote() As String 
        Get
            Return Me._releaseNote
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("ReleaseNote")
            Me._releaseNote = value
            Me.OnPropertyChanged("ReleaseNote")
        End Set
    End Property
    <DataMember(Name:="AssignedTo", IsRequired:=True)> _
    Public Overridable Property AssignedTo() As String 
        Get
            Return Me._assignedTo
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("AssignedTo")
            Me._assignedTo = value
            Me.OnPropertyChanged("AssignedTo")
        End Set
    End Property
    ''' <summary>
    ''' Severity and Type are free strings rather than enums, so any value, including Nothing,
    ''' passes through the setter.
    ''' </summary>
    <DataMember(Name:="Severity", IsRequired:=True)> _
    Public Overridable Property Severity() As String 
        Get
            Return Me._severity
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Severity")
            Me._severity = value
            Me.OnPropertyChanged("Severity")
        End Set
    End Property
    <DataMember(Name:="ReportedBy", IsRequired:=True)> _
    Public Overridable Property ReportedBy() As String 
        Get
            Return Me._reportedBy
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("ReportedBy")
            Me._reportedBy = value
            Me.OnPropertyChanged("ReportedBy")
        End Set
    End Property
    <DataMember(Name:="QAAssigned", IsRequired:=True)> _
    Public Overridable Property QAAssigned() As String 
        Get
            Return Me._qAAssigned
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("QAAssigned")
            Me._qAAssigned = value
            Me.OnPropertyChanged("QAAssigned")
        End Set
    End Property
    ''' <summary>
    ''' This Version is a String held directly on the note; unlike ApplicationVersionDto, no key
    ''' field ties the note to a version record.
    ''' </summary>
    <DataMember(Name:="Version", IsRequired:=True)> _
    Public Overridable Property Version() As String 
        Get
            Return Me._version
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Version")
            Me._version = value
            Me.OnPropertyChanged("Version")
        End Set
    End Property

    #End Region



    #Region " Private properties "

    Private _pK_ApplicationVersionReleaseNote As Long
    Private _workItemID As Long
    Private _uRL As String
    Private _name As String
    Private _description As String
    Private _type As String
    Private _createdDate As System.DateTime
    Private _lastModifiedDate As System.DateTime
    Private _completedDate As System.DateTime
    Private _releaseNote As String
    Private _assignedTo As String
    Private _severity As String
    Private _reportedBy As String
    Private _qAAssigned As String
    Private _version As String
    #End Region

End Class

''' <summary>
''' Only the key, the task reference and EntryDate are required. Every descriptive text field is
''' optional and stays Nothing when absent from incoming data.
''' </summary>
<DataContract(Name:="AutomatedTaskExecutionLogDto")> _
Public Class AutomatedTaskExecutionLogDto
    Inherits ACT3DataValidationBase(Of AutomatedTaskExecutionLogDto)

    #Region "Public Methods"
    #End Region

    #Region " Public Properties"

    <DataMember(Name:="PK_AutomatedTaskExecutionLog", IsRequired:=True)> _
    Public Overridable Property PK_AutomatedTaskExecutionLog() As Long 
        Get
            Return Me._pK_AutomatedTaskExecutionLog
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("PK_AutomatedTaskExecutionLog")
            Me._pK_AutomatedTaskExecutionLog = value
            Me.OnPropertyChanged("PK_AutomatedTaskExecutionLog")
        End Set
    End Property
    ''' <summary>
    ''' This is a plain Long reference; as with the other keys, this class does not check it against
    ''' any other data.
    ''' </summary>
    <DataMember(Name:="FK_AutomatedTaskPerCompany", IsRequired:=True)> _
    Public Overridable Property FK_AutomatedTaskPerCompany() As Long 
        Get
            Return Me._fK_AutomatedTaskPerCompany
        End Get
        Set(ByVal value As Long)
        
            Me.OnPropertyChanging("FK_AutomatedTaskPerCompany")
            Me._fK_AutomatedTaskPerCompany = value
            Me.OnPropertyChanged("FK_AutomatedTaskPerCompany")
        End Set
    End Property
    ''' <summary>
    ''' EntryDate is a required, non-nullable DateTime. No time zone is recorded alongside it, so
    ''' the Kind carried by the value is the only indication of how to read it.
    ''' </summary>
    <DataMember(Name:="EntryDate", IsRequired:=True)> _
    Public Overridable Property EntryDate() As System.DateTime 
        Get
            Return Me._entryDate
        End Get
        Set(ByVal value As System.DateTime)
        
            Me.OnPropertyChanging("EntryDate")
            Me._entryDate = value
            Me.OnPropertyChanged("EntryDate")
        End Set
    End Property
    <DataMember(Name:="TaskName", IsRequired:=false)> _
    Public Overridable Property TaskName() As String 
        Get
            Return Me._taskName
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("TaskName")
            Me._taskName = value
            Me.OnPropertyChanged("TaskName")
        End Set
    End Property
    <DataMember(Name:="CompanyName", IsRequired:=false)> _
    Public Overridable Property CompanyName() As String 
        Get
            Return Me._companyName
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("CompanyName")
            Me._companyName = value
            Me.OnPropertyChanged("CompanyName")
        End Set
    End Property
    ''' <summary>
    ''' EntryType is a free String, so no fixed set of entry kinds is enforced here.
    ''' </summary>
    <DataMember(Name:="EntryType", IsRequired:=false)> _
    Public Overridable Property EntryType() As String 
        Get
            Return Me._entryType
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("EntryType")
            Me._entryType = value
            Me.OnPropertyChanged("EntryType")
        End Set
    End Property
    <DataMember(Name:="Title", IsRequired:=false)> _
    Public Overridable Property Title() As String 
        Get
            Return Me._title
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Title")
            Me._title = value
            Me.OnPropertyChanged("Title")
        End Set
    End Property
    <DataMember(Name:="Message", IsRequired:=false)> _
    Public Overridable Property Message() As String 
        Get
            Return Me._message
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("Message")
            Me._message = value
            Me.OnPropertyChanged("Message")
        End Set
    End Property
    ''' <summary>
    ''' WinServiceName and ComputerName are optional plain strings and may both be Nothing on the
    ''' same entry.
    ''' </summary>
    <DataMember(Name:="WinServiceName", IsRequired:=false)> _
    Public Overridable Property WinServiceName() As String 
        Get
            Return Me._winServiceName
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("WinServiceName")
            Me._winServiceName = value
            Me.OnPropertyChanged("WinServiceName")
        End Set
    End Property
    <DataMember(Name:="ComputerName", IsRequired:=false)> _
    Public Overridable Property ComputerName() As String 
        Get
            Return Me._computerName
        End Get
        Set(ByVal value As String)
        
            Me.OnPropertyChanging("ComputerName")
            Me._computerName = value
            Me.OnPropertyChanged("ComputerName")
        End Set
    End Property

    #End Region



    #Region " Private properties "

    ''' <summary>
    ''' The backing fields are written only through the setters above in this class. Code elsewhere
    ''' cannot reach them, since they are Private, so every change to them raises the two
    ''' notifications.
    ''' </summary>
    Private _pK_AutomatedTaskExecutionLog As Long
    Private _fK_AutomatedTaskPerCompany As Long
    Private _entryDate As System.DateTime
    Private _taskName As String
    Private _companyName As String
    Private _entryType As String
    Private _title As String
    Private _message As String
    Private _winServiceName As String
    Private _computerName As String
    #End Region

End Class
