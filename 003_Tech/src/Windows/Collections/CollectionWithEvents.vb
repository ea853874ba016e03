Namespace Windows.Collections
    ''' <summary>
    ''' A CollectionBase that reports each completed insert, remove and clear through events.
    ''' Derived collections that bypass List call the On...Complete methods themselves.
    ''' </summary>
    Public MustInherit Class CollectionWithEvents
        Inherits System.Collections.CollectionBase

        Public Event Inserted As CollectionChange
        Public Event Removed As CollectionChange
        Public Event Cleared As CollectionClear

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Inserted(index, value)
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            RaiseEvent Removed(index, value)
        End Sub

        Protected Overrides Sub OnClearComplete()
            RaiseEvent Cleared()
        End Sub
    End Class
End Namespace
