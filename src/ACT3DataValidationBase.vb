' Finds the validator type for a model by reflection. When an explicit validator class name is
' set, it loads that assembly and type; otherwise it looks for a type named after the concrete
' class plus "Validator". If loading fails, it returns Nothing.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports SOLNEVAN.Framework.BusinessEntities

<DataContract(Name:="ACT3DataValidationBase")>
Public MustInherit Class ACT3DataValidationBase(Of TModel)
    Inherits DataValidationBase(Of TModel)


    Protected Overrides Function GetValidatorType() As Type
        Dim validatorType As Type = Nothing
        ' An explicit class name wins; _assemblyValidator is used only on this branch.
        If Not String.IsNullOrEmpty(_fullNameClassValidator) Then
            Try
                Dim asm As Assembly = System.Reflection.Assembly.Load(_assemblyValidator)
                validatorType = asm.GetType(_fullNameClassValidator)
            Catch ex As Exception
                Return Nothing
            End Try
        Else
            Dim currentType As Type = Me.GetType()
            ' For a subclass Shop.Order, this looks up "Shop.OrderValidator". The name has no
            ' assembly qualifier, so only the calling assembly and mscorlib are searched.
            Dim typeName As String = currentType.FullName & "Validator"
            validatorType = Type.GetType(typeName)
        End If

        Return validatorType
    End Function

End Class
