' Keeps the bands of one OutlookBar and ties each band to that bar. Adding a band stamps the bar
' onto it and repaints the bar. Removing a band detaches it and may move the bar's current band.
' Add and Remove change InnerList directly and then call the completion hooks themselves, so those
' hooks are where the bar is kept in step.
Namespace Windows.Forms.Collections
    Public Class OutlookBarBandCollection
        Inherits Tech.Windows.Collections.CollectionWithEvents
        ''' <summary>
        ''' Owner passed to the constructor. Both hooks dereference it, so it must not be Nothing
        ''' when bands are added or removed.
        ''' </summary>
        Dim parentBar As OutlookBar = Nothing

        Public Sub New(ByVal bar As OutlookBar)
            parentBar = bar
        End Sub

        Default Public Property Item(ByVal index As Integer) As OutlookBarBand
            Get
                If index < 0 OrElse index >= Count Then Return Nothing
                Return CType(Me.List(index), OutlookBarBand)
            End Get
            Set(ByVal Value As OutlookBarBand)
                If index < 0 OrElse index >= Me.Count OrElse Me.List(index) Is Value Then Exit Property
                Me.List(index) = Value
            End Set
        End Property

        Public Function Add(ByVal band As OutlookBarBand) As Integer
            ' A band that is already present is not added twice, and -1 tells the caller so.
            If Contains(band) Then Return -1
            Dim i As Integer = Me.InnerList.Add(band)
            Me.OnInsertComplete(i, band)
            Return i
        End Function

        Public Function Contains(ByVal band As OutlookBarBand) As Boolean
            Return InnerList.Contains(band)
        End Function

        Public Function IndexOf(ByVal band As OutlookBarBand) As Integer
            Return InnerList.IndexOf(band)
        End Function

        Public Overloads Sub Remove(ByVal band As OutlookBarBand)
            Dim i As Integer = Me.IndexOf(band)
            If i = -1 Then Exit Sub
            InnerList.Remove(band)
            Me.OnRemoveComplete(i, band)
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            MyBase.OnInsertComplete(index, value)
            CType(value, OutlookBarBand).parentBar = parentBar
            parentBar.Invalidate()
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            MyBase.OnRemoveComplete(index, value)
            TryCast(value, OutlookBarBand).Parent = Nothing
            Dim prevBandIndex As Integer = parentBar.CurrentBandIndex
            ' Picks the band before the current one. If there is none, it falls back to index 0
            ' while any band remains, or -1 once the collection is empty.
            Dim nextBandIndex As Integer = If(prevBandIndex - 1 < 0, If(parentBar.Bands.Count > 0, 0, -1), prevBandIndex - 1)

            If nextBandIndex = -1 Then Exit Sub
            ' A removed band after the current one leaves the selection alone. With current index
            ' 2, removing index 1 gives 1, which is the same band now shifted down. Removing index
            ' 2 selects the band before it. With current 0, the selection falls back to the new
            ' first band.
            If index > prevBandIndex Then
                parentBar.Invalidate()
                Exit Sub
            End If

            parentBar.Bands(nextBandIndex).Parent = parentBar
            parentBar.Bands(nextBandIndex).Visible = True
            parentBar.CurrentBandIndex = nextBandIndex

        End Sub
    End Class
End Namespace
