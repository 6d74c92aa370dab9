''' <summary>
''' Round-trips schedules, DTOs and entities through DataContractSerializer as UTF-8 XML. The tests
''' check that values, wire element names, required members and change notifications survive.
''' WriteXml and ReadXml are shared by the tests here, and each call pairs them with the same
''' declared type T.
''' </summary>
Public Class DataContractTests

    Friend Shared Function WriteXml(Of T)(value As T) As String
        Using stream As New MemoryStream()
            ' ToArray copies the whole buffer whatever the stream position is, so no rewind is
            ' needed after writing; ReadXml's new stream starts at position 0.
            Call New DataContractSerializer(GetType(T)).WriteObject(stream, value)
            Return Text.Encoding.UTF8.GetString(stream.ToArray())
        End Using
    End Function

    Friend Shared Function ReadXml(Of T)(xml As String) As T
        Using stream As New MemoryStream(Text.Encoding.UTF8.GetBytes(xml))
            Return DirectCast(New DataContractSerializer(GetType(T)).ReadObject(stream), T)
        End Using
    End Function

    <Fact>
    Public Sub ScheduleDefinitionAsXml_ReadBackGivesTheSameNextRun()
        Dim schedule As New ScheduleDaily With {.ScheduleType = ScheduleTypeEnum.Daily, .HourOccurrence = 9, .MinuteOccurrence = 30, .StartFromToday = True,
            .TimeZone = New ScheduleTimeZoneContext With {.CurrentOffset = 0, .TimeZones = New List(Of TimeZoneItem) From {New TimeZoneItem With {.Id = 7, .Offset = -2}}}}
        schedule.SpecificDays.AddRange({DaysOfWeekEnum.Monday, DaysOfWeekEnum.Thursday})
        Dim xml = WriteXml(schedule)

        Dim readBack = ReadXml(Of ScheduleDaily)(xml)
        Dim currentDate As New Date(2026, 12, 15, 10, 0, 0), lastRun As New Date(2026, 12, 14, 9, 30, 0)
        ' Equal next runs and descriptions from the original and the read-back copy show that the
        ' members these results depend on came through the XML.
        Assert.Equal(schedule.GetNextOccurrence(currentDate, lastRun), readBack.GetNextOccurrence(currentDate, lastRun))
        Assert.Equal(schedule.GetScheduleDescription(), readBack.GetScheduleDescription())
        Dim nextRun = readBack.GetNextOccurrenceTimeZone(currentDate, lastRun)
        ' From Tuesday 10:00, the Monday/Thursday 09:30 run lands on Thursday the 17th, and the
        ' only zone, offset -2, moves it to 07:30; TimeZones lists just that offset.
        Assert.Equal(New Date(2026, 12, 17, 7, 30, 0), nextRun.Date)
        Assert.Equal({-2L}, nextRun.TimeZones)

        ' An hour of 24 in the XML is refused on read with ArgumentOutOfRangeException, so the
        ' hour's range check also guards deserialized data.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() ReadXml(Of ScheduleDaily)(xml.Replace("<HourOccurrence>9<", "<HourOccurrence>24<")))
    End Sub

    <Fact>
    Public Sub DtosAndEntities_KeepTheirValuesUnderTheWireNames()
        Dim company As New CompanyDto With {.PK_Company = 12, .Name = "North", .Active = True}
        Dim entity = ReadXml(Of ContextManagerEntity)(WriteXml(New ContextManagerEntity With {.Company = company,
            .DataServer = New List(Of DataServerDto) From {New DataServerDto With {.PK_DataServer = 3}},
            .ImageServer = New List(Of ImageServerDto) From {New ImageServerDto With {.PK_ImageServer = 4, ._Default = True}}}))
        Assert.Equal("North", entity.Company.Name)
        Assert.True(entity.Company.Active)
        Assert.Equal(3, entity.DataServer.Single().PK_DataServer)
        Assert.True(entity.ImageServer.Single()._Default)
        ' BackDoor was never set, so it reads back as Nothing.
        Assert.Null(entity.BackDoor)

        Dim xml = WriteXml(New ConnectionContext With {.Company = company, .DataConnection = "Server=data", .ImageConnection = "Server=image"})
        ' The connection strings go on the wire as DataServerConnection and ImageServerConnection,
        ' while the properties are DataConnection and ImageConnection; renaming either side breaks
        ' existing XML.
        Assert.Contains("<DataServerConnection>Server=data</DataServerConnection>", xml)
        Assert.Contains("<ImageServerConnection>Server=image</ImageServerConnection>", xml)
        Dim context = ReadXml(Of ConnectionContext)(xml)
        Assert.Equal("Server=data", context.DataConnection)
        Assert.Equal(12, context.Company.PK_Company)

        Dim task = ReadXml(Of AutomatedTaskPerCompanyDto)(WriteXml(New AutomatedTaskPerCompanyDto With {.TaskName = "Deposit", .PK_AutomatedTaskPerCompany = 5,
            .NextRunDate = New Date(2026, 12, 16, 6, 0, 0), .Active = True, .SkipCalculateNextRunDate = True}))
        Assert.Equal("Deposit", task.TaskName)
        Assert.Equal(5, task.PK_AutomatedTaskPerCompany)
        Assert.Equal(New Date(2026, 12, 16, 6, 0, 0), task.NextRunDate.Value)
        ' LastRunDate was never set, so the nullable date round-trips as Nothing rather than a
        ' default date.
        Assert.Null(task.LastRunDate)
        Assert.True(task.SkipCalculateNextRunDate)
    End Sub

    <Fact>
    Public Sub MissingRequiredMember_Refused()
        Dim xml = WriteXml(New AutomatedTaskPerCompanyDto With {.TaskName = "Deposit"})
        Dim withoutTaskName = System.Xml.Linq.XDocument.Parse(xml)
        ' Removing the TaskName element makes the read fail with SerializationException, so
        ' TaskName is a required data member.
        withoutTaskName.Root.Elements().Single(Function(e) e.Name.LocalName = "TaskName").Remove()

        Assert.Throws(Of SerializationException)(Function() ReadXml(Of AutomatedTaskPerCompanyDto)(withoutTaskName.ToString()))
    End Sub

    <Fact>
    Public Sub SettingAProperty_RaisesChangingWithTheOldValueThenChanged()
        Dim company As New CompanyDto With {.Name = "Old"}
        Dim seen As New List(Of String)
        ' Each handler reads company.Name when it runs. Seeing "Old" in PropertyChanging and "New"
        ' in PropertyChanged proves the order: raise changing, assign, raise changed.
        AddHandler company.PropertyChanging, Sub(sender, e) seen.Add($"changing {e.PropertyName} {company.Name}")
        AddHandler company.PropertyChanged, Sub(sender, e) seen.Add($"changed {e.PropertyName} {company.Name}")

        company.Name = "New"

        Assert.Equal({"changing Name Old", "changed Name New"}, seen)
    End Sub

End Class
