' Data-contract record for a schedule type: a numeric key, a display name, and a class name and
' assembly name kept as plain strings. The class inherits change notification from
' ACT3DataValidationBase, and every setter raises OnPropertyChanging, assigns, then raises
' OnPropertyChanged. Only the key is marked IsRequired, so the three strings may be absent from
' serialized data and then deserialize as Nothing.
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="AutomatedTaskScheduleTypeDto")> Public Class AutomatedTaskScheduleTypeDto
    Inherits ACT3DataValidationBase(Of AutomatedTaskScheduleTypeDto)

#Region "Private Fields"

    Private _pK_AutomatedTaskScheduleType As Long
    Private _scheduleTypeName As String
    ''' <summary>
    ''' ClassName and AssemblyName are held only as text; nothing in this class resolves or loads
    ''' them, so their values are never checked against a real type.
    ''' </summary>
    Private _className As String
    Private _assemblyName As String

#End Region

#Region "Public Properties"

    <DataMember(Name:="PK_AutomatedTaskScheduleType", IsRequired:=True)> Public Overridable Property PK_AutomatedTaskScheduleType As Long
        Get
            Return _pK_AutomatedTaskScheduleType
        End Get
        Set(value As Long)
            MyBase.OnPropertyChanging("PK_AutomatedTaskScheduleType")
            _pK_AutomatedTaskScheduleType = value
            MyBase.OnPropertyChanged("PK_AutomatedTaskScheduleType")
        End Set
    End Property

    <DataMember(Name:="ScheduleTypeName", IsRequired:=False)> Public Overridable Property ScheduleTypeName As String
        Get
            Return _scheduleTypeName
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("ScheduleTypeName")
            _scheduleTypeName = value
            MyBase.OnPropertyChanged("ScheduleTypeName")
        End Set
    End Property

    <DataMember(Name:="ClassName", IsRequired:=False)> Public Overridable Property ClassName As String
        Get
            Return _className
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("ClassName")
            _className = value
            MyBase.OnPropertyChanged("ClassName")
        End Set
    End Property

    <DataMember(Name:="AssemblyName", IsRequired:=False)> Public Overridable Property AssemblyName As String
        Get
            Return _assemblyName
        End Get
        Set(value As String)
            MyBase.OnPropertyChanging("AssemblyName")
            _assemblyName = value
            MyBase.OnPropertyChanged("AssemblyName")
        End Set
    End Property

#End Region

End Class
