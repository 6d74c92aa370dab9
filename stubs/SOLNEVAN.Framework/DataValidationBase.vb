' Stand-in for the maker's framework (SOLNEVAN.Framework.BusinessEntities), which no registry serves:
' only the members that the library calls. Validators are FluentValidation validators.

Namespace SOLNEVAN.Framework.BusinessEntities

    Public Enum ValidationStatus
        Success
        Failure
    End Enum

    Public Class ValidationResult
        Public Property Status As ValidationStatus
    End Class

    Public Class DataValidationError
        Public Property PropertyName As String
        Public Property Description As String
    End Class

    ''' <summary>
    ''' Base of every DTO: change notification, and validation through the validator that
    ''' GetValidatorType names. It carries no data members of its own.
    ''' </summary>
    <DataContract>
    Public MustInherit Class DataValidationBase(Of TModel)
        Implements INotifyPropertyChanging, INotifyPropertyChanged

        Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected _fullNameClassValidator As String
        Protected _assemblyValidator As String

        Public Property DataErrors As List(Of DataValidationError)

        Protected MustOverride Function GetValidatorType() As Type

        Protected Sub OnPropertyChanging(propertyName As String)
            RaiseEvent PropertyChanging(Me, New PropertyChangingEventArgs(propertyName))
        End Sub

        Protected Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        ''' <summary>
        ''' Runs the validator on this DTO and fills DataErrors; with no validator the DTO is valid.
        ''' </summary>
        Public Function IsDtoValid() As ValidationResult
            DataErrors = New List(Of DataValidationError)
            Dim validatorType As Type = GetValidatorType()
            If validatorType IsNot Nothing Then
                Dim validator = DirectCast(Activator.CreateInstance(validatorType), IValidator(Of TModel))
                For Each failure In validator.Validate(DirectCast(CObj(Me), TModel)).Errors
                    DataErrors.Add(New DataValidationError With {.PropertyName = failure.PropertyName, .Description = failure.ErrorMessage})
                Next
            End If
            Return New ValidationResult With {.Status = If(DataErrors.Count = 0, ValidationStatus.Success, ValidationStatus.Failure)}
        End Function

    End Class

End Namespace
