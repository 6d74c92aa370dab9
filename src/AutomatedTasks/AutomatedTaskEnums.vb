' Declares the enumerations used by automated tasks: event log entry kinds, interval units, task
' kinds, weekdays and months. Each is a data contract whose members carry EnumMember, so
' DataContractSerializer writes them by member name rather than by number. Renaming a member
' therefore changes the serialized text, while the explicit numbers matter wherever values are
' cast to or stored as integers.
Imports System.Runtime.Serialization

Namespace AutomatedTasks
<DataContract(Name:="EventLogEntryTypeEnum")>
Public Enum EventLogEntryTypeEnum
    <EnumMember()> Success = 1
    <EnumMember()> Info = 2
    <EnumMember()> Debug = 3
    ''' <summary>
    ''' Error is bracketed because it is a Visual Basic keyword; the serialized name is still Error.
    ''' </summary>
    <EnumMember()> [Error] = 4
End Enum

<DataContract(Name:="IntervalTypeEnum")>
Public Enum IntervalTypeEnum
    <EnumMember()> Minutes = 1
    <EnumMember()> Hours = 2
End Enum

''' <summary>
''' The wire name is TaskType, not the enum's own name, so renaming AutomatedTaskTypeEnum leaves
''' serialized data unchanged.
''' </summary>
<DataContract(Name:="TaskType")>
Public Enum AutomatedTaskTypeEnum
    <EnumMember()> AutoDepositCheckTask = 1
    <EnumMember()> AutoClosDrawerVault = 2
    <EnumMember()> AutoOFACDownloadTask = 3
    <EnumMember()> AutoMoneyGramUpdateTask = 4
    <EnumMember()> AutoProcessLoanItemsTask = 5
    <EnumMember()> AutoDepositBagTask = 6
    <EnumMember()> AutoProcessLocationOperationCosts = 7
    <EnumMember()> CalculateNextPayDateTask = 8
    <EnumMember()> AutoOSFIDownloadTask = 9
    <EnumMember()> AutoDownloadNotificationMessages = 10
    <EnumMember()> AutoUnitedNationsDownloadTask = 11
    <EnumMember()> AutoSendNotificationTask = 12
    <EnumMember()> AutoDepositDownloadConfirmationFiles = 13
    <EnumMember()> AutoUnitellerDownloadNotifications = 14
    <EnumMember()> AutoUploadMergedAccountingFile = 15
    <EnumMember()> AutoDownloadBranchesForUnitellerAgents = 16
    <EnumMember()> AutoDepositDownloadReturnsFiles = 17
    <EnumMember()> AutoRemoteArchivingStorage = 18
    <EnumMember()> AutoUpdateExchangeRateForUniteller = 19
    <EnumMember()> AutoProcessCardDebitsTask = 20
    <EnumMember()> AutoProcessACHDebitTask = 21
    <EnumMember()> AutoProcessACHCreditTask = 22
    <EnumMember()> AutoProcessACHResultsTask = 23
    <EnumMember()> AutoProcessLeadExpirationTask = 24
    <EnumMember()> AutoPurgeRemoteArchivingStorage = 25
    <EnumMember()> AutoProcessDataExtractionTask = 26
    <EnumMember()> AutoProcessCardCreditsTask = 27
    <EnumMember()> AutoProcessACHPrenoteDebitsTask = 28
    <EnumMember()> AutoCanadianConsolidatedSDNListDownloadTask = 29
End Enum

<DataContract(Name:="DaysOfWeekEnum")>
Public Enum DaysOfWeekEnum
    ''' <summary>
    ''' Sunday = 0 through Saturday = 6 matches the numbering of System.DayOfWeek, so a cast between
    ''' the two keeps the day.
    ''' </summary>
    <EnumMember()> Sunday = 0
    <EnumMember()> Monday = 1
    <EnumMember()> Tuesday = 2
    <EnumMember()> Wednesday = 3
    <EnumMember()> Thursday = 4
    <EnumMember()> Friday = 5
    <EnumMember()> Saturday = 6
    ''' <summary>
    ''' None = -1 lies outside that range and has no DayOfWeek counterpart.
    ''' </summary>
    <EnumMember()> None = -1
End Enum

<DataContract(Name:="MonthsEnum")>
Public Enum MonthsEnum
    ''' <summary>
    ''' January = 1 through December = 12 matches DateTime.Month, with None = -1 again outside the
    ''' range.
    ''' </summary>
    <EnumMember()> January = 1
    <EnumMember()> February = 2
    <EnumMember()> March = 3
    <EnumMember()> April = 4
    <EnumMember()> May = 5
    <EnumMember()> June = 6
    <EnumMember()> July = 7
    <EnumMember()> August = 8
    <EnumMember()> September = 9
    <EnumMember()> October = 10
    <EnumMember()> November = 11
    <EnumMember()> December = 12
    <EnumMember()> None = -1
End Enum
End Namespace
