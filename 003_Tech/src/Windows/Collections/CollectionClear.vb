' Parameterless callback signature for reporting that a collection was cleared.
Namespace Windows.Collections
    Public Delegate Sub CollectionClear()
End Namespace
