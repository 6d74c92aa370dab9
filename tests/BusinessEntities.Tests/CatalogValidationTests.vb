''' <summary>
''' Checks catalog DTO validation in two ways. Through data annotations, a task name of Nothing or
''' "" gives exactly one error, with a fixed message on TaskName, and a real name gives none.
''' Through IsDtoValid, a DTO with no validator reports Success.
''' </summary>
Public Class CatalogValidationTests

    Private Shared Function Validate(dto As Object) As List(Of ComponentModel.DataAnnotations.ValidationResult)
        Dim results As New List(Of ComponentModel.DataAnnotations.ValidationResult)
        ' Passing True checks every attribute on every property, not only Required ones.
        ComponentModel.DataAnnotations.Validator.TryValidateObject(dto, New ComponentModel.DataAnnotations.ValidationContext(dto), results, True)
        Return results
    End Function

    <Fact>
    Public Sub TaskCatalogValidation_TaskNameIsRequired()
        Dim culture = CultureInfo.CurrentCulture
        Try
            ' The message is compared under the invariant culture, and Finally restores the
            ' caller's culture even when an assertion fails.
            CultureInfo.CurrentCulture = CultureInfo.InvariantCulture
            For Each taskName In {Nothing, ""}
                Dim result = Validate(New AutomatedTaskCatalogDto With {.TaskName = taskName}).Single()
                Assert.Equal("Task Name Required", result.ErrorMessage)
                Assert.Equal({"TaskName"}, result.MemberNames)
            Next
        Finally
            CultureInfo.CurrentCulture = culture
        End Try

        Assert.Empty(Validate(New AutomatedTaskCatalogDto With {.TaskName = "Deposit"}))
    End Sub

    <Fact>
    Public Sub DtoWithoutValidator_IsValid()
        Dim company As New CompanyDto()

        Assert.Equal(SOLNEVAN.Framework.BusinessEntities.ValidationStatus.Success, company.IsDtoValid().Status)
        Assert.Empty(company.DataErrors)
    End Sub

End Class
