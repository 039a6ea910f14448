Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' What an item and a history entry share: the fields the operations server stamps, the change
    ''' tracking, and PropertyChanged for the fields the grids edit, so a bound list reports ItemChanged.
    ''' </summary>
    Public MustInherit Class cSerializedInventoryRecord
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ID As Guid
        Public Property InsertStfpID As Integer
        Public Property InsertDt As Date
        Public Property ModifyStfpID As Integer
        Public Property ModifyDt As Date
        Public Property LocalModifiedDt As Date
        Public Property LocalInsertDt As Date
        Public Property ModifiedUserName As String = String.Empty
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property OriginalValues As String = String.Empty

        Public ReadOnly Property ModifiedDate As String
            Get
                Return Me.ModifyDt.ToShortDateString()
            End Get
        End Property

        ''' <summary>
        ''' Sets a field; when the value differs, marks the record changed (unless the field is only
        ''' shown, stored False) and raises PropertyChanged for the calling property.
        ''' </summary>
        Protected Sub SetField(Of T)(ByRef field As T, value As T, Optional stored As Boolean = True, <CallerMemberName()> Optional name As String = Nothing)
            If Object.Equals(field, value) Then Return
            field = value
            If stored Then Me.isChanged = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

    End Class

End Namespace
