' Stand-in for the client infrastructure's business entities (TALMEBEX.Infrastructure.Interface.BusinessEntities):
' the bindable ClientList, the signed-in user's settings and the numbered required-field rule.
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' A bindable list that can also be searched by property values.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' New rows come from AddingNew handlers, so AddNew is allowed even for a T without a
        ''' parameterless constructor.
        ''' </summary>
        Public Sub New()
            Me.AllowNew = True
        End Sub

        Public Sub ForEach(action As Action(Of T))
            For Each item As T In Me
                action(item)
            Next
        End Sub

        ''' <summary>
        ''' Sorts in place, then tells bound controls to reread the list.
        ''' </summary>
        Public Sub Sort(comparison As Comparison(Of T))
            DirectCast(Me.Items, List(Of T)).Sort(comparison)
            Me.ResetBindings()
        End Sub

        ''' <summary>
        ''' Adds to result every item whose properties equal all criteria. Keys are property names,
        ''' matched ignoring case ("categoryID" finds CategoryID).
        ''' </summary>
        Public Sub FindIntheList(criteria As Hashtable, result As ClientList(Of T))
            For Each item As T In Me
                If Matches(item, criteria) Then result.Add(item)
            Next
        End Sub

        Public Function FindIntheList(criteria As Hashtable) As ClientList(Of T)
            Dim result As New ClientList(Of T)
            Me.FindIntheList(criteria, result)
            Return result
        End Function

        ''' <summary>
        ''' Sets item to the first match; leaves it as it is when nothing matches.
        ''' </summary>
        Public Sub FindFirstInTheList(criteria As Hashtable, ByRef item As T)
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then
                    item = candidate
                    Return
                End If
            Next
        End Sub

        Public Function FindFirstInTheList(criteria As Hashtable) As T
            Dim item As T = Nothing
            Me.FindFirstInTheList(criteria, item)
            Return item
        End Function

        Private Shared Function Matches(item As T, criteria As Hashtable) As Boolean
            For Each entry As DictionaryEntry In criteria
                Dim prop As PropertyInfo = item.GetType().GetProperty(CStr(entry.Key), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop Is Nothing OrElse Not Object.Equals(prop.GetValue(item, Nothing), entry.Value) Then Return False
            Next
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The signed-in user's own agency and clinic.
    ''' </summary>
    Public Class cUserApplicationSettings
        Public Property LAID As Guid
        Public Property ClinicID As Guid
    End Class

    ''' <summary>
    ''' A rule failure whose Message is an error number; Parameters are formatted into that message.
    ''' </summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Public Sub New(message As String, parameters As Object(), target As Object, key As String)
            MyBase.New(message, target, key)
            Me.Parameters = parameters
        End Sub

        Public ReadOnly Property Parameters As Object()
    End Class

    ''' <summary>
    ''' Fails with error messageNumber and the field name when the value is Nothing, blank text or
    ''' Guid.Empty (a Nullable without a value arrives as Nothing).
    ''' </summary>
    Public Class WICRequiredValidatorAttribute
        Inherits ValidatorAttribute

        Private ReadOnly _messageNumber As Integer
        Private ReadOnly _fieldName As String

        Public Sub New(messageNumber As Integer, fieldName As String)
            _messageNumber = messageNumber
            _fieldName = fieldName
        End Sub

        Public Overrides Function DoValidate(value As Object, target As Object, key As String) As ValidationResult
            Dim missing As Boolean = value Is Nothing OrElse
                (TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value))) OrElse
                (TypeOf value Is Guid AndAlso CType(value, Guid) = Guid.Empty)
            If Not missing Then Return Nothing
            Return New WICValidationResult(_messageNumber.ToString(), New Object() {_fieldName}, target, key)
        End Function
    End Class

End Namespace
