Imports System.ComponentModel.DataAnnotations
Imports SOLNEVAN.Framework.BusinessEntities
Imports System.Globalization
Imports System.Runtime.Serialization

''' <summary>
''' Only members marked DataMember go on the wire, under the names given in their attributes. The
''' contract name is fixed here, so renaming the class does not change the serialized type name.
''' </summary>
<DataContract(Name:="AutomatedTaskCatalogDto")>
Public Class AutomatedTaskCatalogDto
    Inherits ACT3DataValidationBase(Of AutomatedTaskCatalogDto)
    Implements IValidatableObject

    ''' <summary>
    ''' Backing fields hold the defaults until a setter runs: 0, Nothing, DateTime.MinValue and
    ''' False.
    ''' </summary>
    Private _pK_AutomatedTaskCatalog As Long
    Private _taskName As String
    Private _className As String
    Private _assemblyName As String
    Private _settingClassName As String
    Private _settingAssemblyName As String
    Private _createdDate As DateTime
    Private _active As Boolean

    ''' <summary>
    ''' Adapts the framework validation to DataAnnotations; on success the list is empty, never
    ''' Nothing.
    ''' </summary>
    Public Function Validate(validationContext As ValidationContext) As IEnumerable(Of System.ComponentModel.DataAnnotations.ValidationResult) Implements IValidatableObject.Validate
        ' Only Status is taken from the returned result; the messages come from the inherited
        ' DataErrors collection.
        Dim validationResult As SOLNEVAN.Framework.BusinessEntities.ValidationResult = Me.IsDtoValid()
        Dim validationResults As New List(Of System.ComponentModel.DataAnnotations.ValidationResult)
        ' Any status other than Success enters the loop. If DataErrors happens to be empty, the
        ' caller still gets an empty list and sees no error.
        If validationResult.Status <> ValidationStatus.Success Then
            ' Each framework error becomes one DataAnnotations result, whose member names list
            ' holds only that error's PropertyName. Callers can therefore tie each message to a
            ' single field.
            For Each err As SOLNEVAN.Framework.BusinessEntities.DataValidationError In DataErrors
                ' ToTitleCase leaves all-uppercase words as they are, so the text is lowercased
                ' first. "TASK_NAME_REQUIRED" becomes "Task Name Required"; casing follows
                ' CurrentCulture.
                validationResults.Add(New System.ComponentModel.DataAnnotations.ValidationResult(CultureInfo.CurrentCulture.TextInfo.ToTitleCase(err.Description.Replace("_", " ").ToLower()),
                                                       New List(Of String) From {err.PropertyName}))

            Next
        End If
        ' DataAnnotations' Validator and similar callers read an empty sequence as valid, so the
        ' list is returned even when nothing was added.
        Return validationResults
    End Function


    ''' <summary>
    ''' With IsRequired True, deserialization fails if this member is absent; the same holds for
    ''' TaskName, CreatedDate and Active.
    ''' </summary>
    <DataMember(Name:="PK_AutomatedTaskCatalog", IsRequired:=True)>
    Public Overridable Property PK_AutomatedTaskCatalog() As Long
        Get
            ' Getters and setters neither check nor normalise values; bad data is reported only
            ' when Validate runs.
            Return _pK_AutomatedTaskCatalog
        End Get
        Set(value As Long)
            ' Changing fires before the store and Changed after, even when the value is unchanged;
            ' every setter keeps this order.
            OnPropertyChanging("PK_AutomatedTaskCatalog")
            _pK_AutomatedTaskCatalog = value
            OnPropertyChanged("PK_AutomatedTaskCatalog")
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes the serializer demand that the element be present, but it does not reject a
    ''' nil value, so TaskName can still arrive as Nothing.
    ''' </summary>
    <DataMember(Name:="TaskName", IsRequired:=True)>
    Public Overridable Property TaskName() As String
        Get
            Return _taskName
        End Get
        Set(value As String)
            OnPropertyChanging("TaskName")
            _taskName = value
            OnPropertyChanged("TaskName")
        End Set
    End Property

    ''' <summary>
    ''' Optional on the wire, like AssemblyName and the two setting names.
    ''' </summary>
    <DataMember(Name:="ClassName", IsRequired:=False)>
    Public Overridable Property ClassName() As String
        Get
            ' Nothing here ties ClassName to AssemblyName; either can be set without the other.
            Return _className
        End Get
        Set(value As String)
            OnPropertyChanging("ClassName")
            _className = value
            OnPropertyChanged("ClassName")
        End Set
    End Property

    <DataMember(Name:="AssemblyName", IsRequired:=False)>
    Public Overridable Property AssemblyName() As String
        Get
            Return _assemblyName
        End Get
        Set(value As String)
            OnPropertyChanging("AssemblyName")
            _assemblyName = value
            OnPropertyChanged("AssemblyName")
        End Set
    End Property


    <DataMember(Name:="SettingClassName", IsRequired:=False)>
    Public Overridable Property SettingClassName() As String
        Get
            Return _settingClassName
        End Get
        Set(value As String)
            OnPropertyChanging("SettingClassName")
            _settingClassName = value
            OnPropertyChanged("SettingClassName")
        End Set
    End Property

    <DataMember(Name:="SettingAssemblyName", IsRequired:=False)>
    Public Overridable Property SettingAssemblyName() As String
        Get
            Return _settingAssemblyName
        End Get
        Set(value As String)
            OnPropertyChanging("SettingAssemblyName")
            _settingAssemblyName = value
            OnPropertyChanged("SettingAssemblyName")
        End Set
    End Property

    ''' <summary>
    ''' The field is declared DateTime and the property Date; these are the same type in Visual
    ''' Basic. The Kind of the value is stored as given, without conversion.
    ''' </summary>
    <DataMember(Name:="CreatedDate", IsRequired:=True)>
    Public Overridable Property CreatedDate() As Date
        Get
            Return _createdDate
        End Get
        Set(value As Date)
            ' A CreatedDate left unset stays at DateTime.MinValue, which is still serialized
            ' because the member is required.
            OnPropertyChanging("CreatedDate")
            _createdDate = value
            OnPropertyChanged("CreatedDate")
        End Set
    End Property

    <DataMember(Name:="Active", IsRequired:=True)>
    Public Overridable Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(value As Boolean)
            ' A catalog entry left unset has Active False, the Boolean default.
            OnPropertyChanging("Active")
            _active = value
            OnPropertyChanged("Active")
        End Set
    End Property


End Class
