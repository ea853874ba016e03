' Callback signature reporting a collection change as an index and value.
Namespace Windows.Collections
    Public Delegate Sub CollectionChange(ByVal index As Integer, ByVal value As Object)
End Namespace
