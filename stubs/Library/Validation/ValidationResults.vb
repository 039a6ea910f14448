' Stand-in for Enterprise Library Validation's results (Microsoft.Practices.EnterpriseLibrary.Validation).
Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    ''' <summary>One failed rule: its message, the validated object and the property name.</summary>
    Public Class ValidationResult
        Public ReadOnly Property Message As String
        Public ReadOnly Property Target As Object
        Public ReadOnly Property Key As String

        Public Sub New(message As String, target As Object, key As String)
            Me.Message = message
            Me.Target = target
            Me.Key = key
        End Sub
    End Class

    ''' <summary>The failed rules of one validation; valid when there are none.</summary>
    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public Sub AddResult(result As ValidationResult)
            _results.Add(result)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.GetEnumerator()
        End Function
    End Class

End Namespace
