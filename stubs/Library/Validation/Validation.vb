' Stand-in for Enterprise Library Validation's attribute-driven validation (Microsoft.Practices.EnterpriseLibrary.Validation).
Imports System.Reflection

Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    ''' <summary>A rule put on a property; Validation.Validate calls it with the property's value.</summary>
    <AttributeUsage(AttributeTargets.Property, AllowMultiple:=True)>
    Public MustInherit Class ValidatorAttribute
        Inherits Attribute

        ''' <summary>Returns the failure, or Nothing when the value is valid.</summary>
        Public MustOverride Function DoValidate(value As Object, target As Object, key As String) As ValidationResult
    End Class

    Public NotInheritable Class Validation

        ''' <summary>
        ''' Runs every ValidatorAttribute on the public readable properties of the target's own type,
        ''' with the property value, the target and the property name. Nothing gives no results.
        ''' </summary>
        Public Shared Function Validate(Of T)(target As T) As ValidationResults
            Dim results As New ValidationResults()
            If target Is Nothing Then Return results
            For Each prop As PropertyInfo In target.GetType().GetProperties()
                If prop.GetGetMethod() Is Nothing OrElse prop.GetIndexParameters().Length > 0 Then Continue For
                For Each validator As ValidatorAttribute In prop.GetCustomAttributes(GetType(ValidatorAttribute), True)
                    Dim result As ValidationResult = validator.DoValidate(prop.GetValue(target), target, prop.Name)
                    If result IsNot Nothing Then results.AddResult(result)
                Next
            Next
            Return results
        End Function
    End Class

End Namespace
