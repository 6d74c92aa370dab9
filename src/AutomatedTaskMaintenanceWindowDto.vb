' Data-contract object for a task time window, holding a key, creation audit fields, a reason, and
' start and end times. Each setter calls the base class's OnPropertyChanging before storing the
' value and OnPropertyChanged after it, so listeners see every change bracketed on both sides. A
' DataContractSerializer must find the members flagged IsRequired when it reads the object, or
' deserialization fails.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="AutomatedTaskMaintenanceWindowDto")> Public Class AutomatedTaskMaintenanceWindowDto
    Inherits ACT3DataValidationBase(Of AutomatedTaskMaintenanceWindowDto)

#Region "Private Fields"

    Private _pK_AutomatedTaskMaintenanceWindow As Long
    ''' <summary>
    ''' Date is a value type, so an unset CreatedDate holds Date.MinValue rather than Nothing, and
    ''' because it is IsRequired it is still written out.
    ''' </summary>
    Private _createdDate As Date
    Private _reason As String
    Private _createdBy As String
    Private _startingDateTime As Date
    Private _endingDateTime As Date

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_AutomatedTaskMaintenanceWindow", IsRequired:=True)> Public Overridable Property PK_AutomatedTaskMaintenanceWindow As Long
        Get
            Return _pK_AutomatedTaskMaintenanceWindow
        End Get
        Set(value As Long)
            ' Both notifications receive the member name as a string, so renaming the property
            ' without updating this text leaves listeners getting the old name.
            MyBase.OnPropertyChanging("PK_AutomatedTaskMaintenanceWindow")
            _pK_AutomatedTaskMaintenanceWindow = value
            MyBase.OnPropertyChanged("PK_AutomatedTaskMaintenanceWindow")
        End Set
    End Property

    <DataMember(Name:="CreatedDate", IsRequired:=True)> Public Overridable Property CreatedDate As Date
        Get
            Return _createdDate
        End Get
        Set(value As Date)
            MyBase.OnPropertyChanging("CreatedDate")
            _createdDate = value
            MyBase.OnPropertyChanged("CreatedDate")
        End Set
    End Property

    <DataMember(Name:="Reason", IsRequired:=False)> Public Overridable Property Reason As String
        Get
            Return _reason
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("Reason")
            _reason = value
            MyBase.OnPropertyChanged("Reason")
        End Set
    End Property

    <DataMember(Name:="CreatedBy", IsRequired:=False)> Public Overridable Property CreatedBy As String
        Get
            Return _createdBy
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("CreatedBy")
            _createdBy = value
            MyBase.OnPropertyChanged("CreatedBy")
        End Set
    End Property

    <DataMember(Name:="StartingDateTime", IsRequired:=True)> Public Overridable Property StartingDateTime As Date
        Get
            Return _startingDateTime
        End Get
        Set(value As Date)
            MyBase.OnPropertyChanging("StartingDateTime")
            _startingDateTime = value
            MyBase.OnPropertyChanged("StartingDateTime")
        End Set
    End Property

    ''' <summary>
    ''' No check in this class ties EndingDateTime to StartingDateTime, so an end earlier than the
    ''' start is stored exactly as given.
    ''' </summary>
    <DataMember(Name:="EndingDateTime", IsRequired:=True)> Public Overridable Property EndingDateTime As Date
        Get
            Return _endingDateTime
        End Get
        Set(value As Date)
            MyBase.OnPropertyChanging("EndingDateTime")
            _endingDateTime = value
            MyBase.OnPropertyChanged("EndingDateTime")
        End Set
    End Property

#End Region

End Class
