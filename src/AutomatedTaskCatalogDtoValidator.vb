''' <summary>
''' Rules of AutomatedTaskCatalogDto, found by ACT3DataValidationBase's naming convention: the
''' DTO's full name plus "Validator".
''' </summary>
Public Class AutomatedTaskCatalogDtoValidator
    Inherits AbstractValidator(Of AutomatedTaskCatalogDto)

    Public Sub New()
        RuleFor(Function(dto) dto.TaskName).NotEmpty().WithMessage("TASK_NAME_REQUIRED")
    End Sub

End Class
