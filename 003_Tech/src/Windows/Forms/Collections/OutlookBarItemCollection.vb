' Holds the items of one band and points each incoming item back at that band. Every mutation goes
' straight to InnerList, so CollectionBase's OnInsert and OnRemove hooks are not involved and
' Changed is the only notification listeners get.
Namespace Windows.Forms.Collections
    ''' <summary>
    ''' Holds the items of one band. Every change made through Add, Insert, Remove, RemoveAt and
    ''' the indexer raises Changed.
    ''' </summary>
    Public Class OutlookBarItemCollection
        Inherits System.Collections.CollectionBase

        Private _band As OutlookBarBand = Nothing
        Public Sub New(ByVal band As OutlookBarBand)
            _band = band
        End Sub

        Public Event Changed As EventHandler

        Public Function Add(ByVal item As OutlookBarItem) As Integer
            ' Duplicates are refused with -1 and no event.
            If Contains(item) Then Return -1
            ' The back-reference is set before insertion, so Band is already valid when Changed
            ' handlers run.
            item._band = _band
            Dim i As Integer = Me.InnerList.Add(item)
            RaiseChanged()
            Return i
        End Function
        Public Function Contains(ByVal item As OutlookBarItem) As Boolean
            Return Me.InnerList.Contains(item)
        End Function
        Public Function IndexOf(ByVal item As OutlookBarItem) As Integer
            Return Me.InnerList.IndexOf(item)
        End Function
        Public Overloads Sub Remove(ByVal item As OutlookBarItem)
            ' Changed is raised even when the item was absent, because ArrayList.Remove then does
            ' nothing.
            Me.InnerList.Remove(item)
            RaiseChanged()
        End Sub
        Public Overloads Sub RemoveAt(ByVal index As Integer)
            ' Out-of-range indexes are ignored silently and raise no event.
            If index < 0 OrElse index >= Me.Count Then Exit Sub
            Me.InnerList.RemoveAt(index)
            RaiseChanged()
        End Sub
        Public Sub Insert(ByVal index As Integer, ByVal item As OutlookBarItem)
            ' An index equal to Count is allowed and appends: with 3 items, Insert(3, x) puts x
            ' last.
            If index < 0 OrElse index > Me.Count Then Exit Sub
            item._band = _band
            Me.InnerList.Insert(index, item)
            RaiseChanged()
        End Sub
        Default Public Property Item(ByVal index As Integer) As OutlookBarItem
            Get
                If index < 0 OrElse index >= Count Then Return Nothing
                Return CType(Me.InnerList(index), OutlookBarItem)
            End Get
            Set(ByVal Value As OutlookBarItem)
                ' Assigning the instance already in the slot does nothing and raises no event.
                If index < 0 OrElse index >= Count OrElse Me.InnerList(index) Is Value Then Exit Property
                Value._band = _band
                Me.InnerList(index) = Value
                RaiseChanged()
            End Set
        End Property
        Private Sub RaiseChanged()
            ' Handlers receive Nothing as the event data, not EventArgs.Empty.
            RaiseEvent Changed(Me, Nothing)
        End Sub
    End Class
End Namespace
