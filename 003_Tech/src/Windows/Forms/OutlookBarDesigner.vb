' Gives the OutlookBar control its design-time behavior: two verbs add and delete bands through
' the designer host, and left clicks on band headers switch bands while designing. Initialize must
' run first with an OutlookBar, because it captures the designer host and the bar that the verb
' handlers, the Verbs getter and WndProc all use. The delete verb's enabled state is recomputed
' from the selected band whenever Verbs is read, after a deletion and after each left click.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.ComponentModel

Namespace Windows.Forms

    Public Class OutlookBarDesigner
        Inherits ControlDesigner
        Private _outlookBar As OutlookBar
        Private _selService As ISelectionService
        ''' <summary>
        ''' Filled once in the constructor. The add verb is at position 0 and the delete verb at
        ''' position 1, which DeletgGroupIndex relies on.
        ''' </summary>
        Private _verbs As New DesignerVerbCollection
        Public Sub New()
            _verbs.Add(New DesignerVerb("加入＂＂选项卡＂＂", New EventHandler(AddressOf OnAddGroup)))
            _verbs.Add(New DesignerVerb("删除＂＂选项卡＂＂", New EventHandler(AddressOf OnDeleteGroup)))
        End Sub

        Private _host As IDesignerHost
        ''' <summary> 加Band </summary>
        Protected Overridable Sub OnAddGroup(ByVal sender As Object, ByVal e As EventArgs)
            Dim band As OutlookBarBand
            ' Creating the band through the host makes it a sited component with a generated
            ' unique name, which is then reused as its initial caption.
            band = CType(_host.CreateComponent(GetType(OutlookBarBand)), OutlookBarBand)
            band.Text = band.Name
            _outlookBar.Bands.Add(band)
            _outlookBar.Refresh()
        End Sub

        ''' <summary> 删除Band </summary>
        Protected Overridable Sub OnDeleteGroup(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim band As OutlookBarBand
                Dim iIndex As Integer
                If Not (_outlookBar.SelectedBand Is Nothing) Then
                    band = _outlookBar.SelectedBand
                    iIndex = _outlookBar.Bands.IndexOf(band)
                    ' The band leaves the Bands collection before DestroyComponent, so the bar no
                    ' longer holds it when the host destroys it.
                    _outlookBar.Bands.Remove(band)
                    Me._host.DestroyComponent(band)

                    ' Selects the band before the removed one when both exist. Example: deleting
                    ' index 2 of 4 leaves 3 bands and selects index 1. Deleting index 0 or the
                    ' last band leaves CurrentBandIndex as it is.
                    If iIndex - 1 >= 0 AndAlso iIndex < _outlookBar.Bands.Count Then
                        _outlookBar.CurrentBandIndex = iIndex - 1
                    End If
                    _outlookBar.Refresh()
                End If
                Me._verbs(DeletgGroupIndex).Enabled = Not (_outlookBar.Bands.Count = 0) AndAlso Not (_outlookBar.SelectedBand Is Nothing)
            Catch ex As Exception
                ' Errors are shown to the designer user instead of reaching the host.
                MessageBox.Show(ex.ToString)
            End Try
        End Sub
        Private Const DeletgGroupIndex As Integer = 1
        Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
            Get
                Me._verbs(DeletgGroupIndex).Enabled = Not _outlookBar.SelectedBand Is Nothing AndAlso Not (_outlookBar.Bands.Count = 0)

                Return _verbs
            End Get
        End Property

        Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
            MyBase.Initialize(component)
            If TypeOf component Is OutlookBar Then
                _host = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
                _selService = CType(GetService(GetType(ISelectionService)), ISelectionService)
                _outlookBar = CType(Control, OutlookBar)
            End If
        End Sub

        ''' <summary>
        ''' Reporting the bands as associated components lets designer operations on the bar, such
        ''' as copy, include its bands.
        ''' </summary>
        Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
            Get
                If Not _outlookBar Is Nothing Then
                    Return _outlookBar.Bands
                Else
                    Return MyBase.AssociatedComponents
                End If
            End Get
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (_outlookBar Is Nothing) Then
                    If _outlookBar.Bands.Count > 0 Then
                        ' Leaves the first band current when the designer goes away.
                        _outlookBar.CurrentBandIndex = 0
                    End If
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Const WM_LBUTTONDOWN As Integer = &H201
            Select Case m.Msg
                Case WM_LBUTTONDOWN
                    If Not _outlookBar Is Nothing Then
                        Dim bandIndex As Integer
                        ' The mouse position is in screen coordinates, so it is converted to the
                        ' bar's client coordinates before the hit test. HitTest also fills
                        ' bandIndex.
                        Dim hs As HitTestType = _outlookBar.HitTest(Control.PointToClient(System.Windows.Forms.Control.MousePosition), bandIndex, False)
                        If hs = HitTestType.Header Then
                            _outlookBar.ProcessHeaderHit(bandIndex)
                        End If
                        Me._verbs(DeletgGroupIndex).Enabled = Not (_outlookBar.SelectedBand Is Nothing)
                    End If
            End Select
            ' The message is always passed on, so the base designer still handles selection and
            ' dragging.
            MyBase.WndProc(m)
        End Sub
    End Class
End Namespace
