' Stand-in for the TALMEBEX infrastructure's entity translator service: translates between the
' operations server's business objects and a module's entities by property name.
Imports System.Reflection
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Library.Services

    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        ''' <summary>A new T with every readable source property copied to T's writable property of the same name.</summary>
        Public Function Translate(Of T)(source As Object) As T Implements IEntityTranslatorService.Translate
            Return CType(Me.Convert(source, GetType(T)), T)
        End Function

        ''' <summary>
        ''' Values the target type accepts are kept as they are; a list becomes a new list of the target type
        ''' with each item converted to its generic argument; any other object becomes a new target object with
        ''' its properties copied (isNew and isChanged last, since setting values marks an entity changed).
        ''' </summary>
        Private Function Convert(source As Object, targetType As Type) As Object
            If source Is Nothing Then Return Nothing
            If Not TypeOf source Is IList AndAlso targetType.IsInstanceOfType(source) Then Return source
            Dim target As Object = Activator.CreateInstance(targetType)
            If TypeOf source Is IList Then
                Dim itemType As Type = targetType.GetGenericArguments()(0)
                For Each item As Object In DirectCast(source, IList)
                    DirectCast(target, IList).Add(Me.Convert(item, itemType))
                Next
                Return target
            End If
            For Each sourceProperty In source.GetType().GetProperties().OrderBy(Function(p) p.Name = "isNew" OrElse p.Name = "isChanged")
                Dim targetProperty As PropertyInfo = targetType.GetProperty(sourceProperty.Name)
                If sourceProperty.CanRead AndAlso sourceProperty.GetIndexParameters().Length = 0 AndAlso targetProperty IsNot Nothing AndAlso targetProperty.CanWrite Then
                    targetProperty.SetValue(target, Me.Convert(sourceProperty.GetValue(source, Nothing), targetProperty.PropertyType), Nothing)
                End If
            Next
            Return target
        End Function

    End Class

End Namespace
