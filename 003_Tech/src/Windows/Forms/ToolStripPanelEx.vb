' Merges the tool strips of the active MDI child into this panel on the MDI parent. When a child
' is activated, its own ToolStripPanelEx with the same Dock is found. That panel's non-menu strips
' are moved here once and recorded for that child, and the child's panel is hidden. Only the
' active child's recorded strips stay visible. When a child form closes, its recorded strips are
' removed from this panel and disposed.
Namespace Windows.Forms
Public Class ToolStripPanelEx : Inherits ToolStripPanel

#Region "ULToolStripPanelContainerHost"
    ''' <summary>
    ''' Holds one entry per MDI child. The owner field lets the list give each entry a reference
    ''' back to the panel.
    ''' </summary>
    Private Class ToolStripPanelContainerHost
        Protected Friend owner As ToolStripPanelEx = Nothing
        Public Sub New(ByVal owner As ToolStripPanelEx)
            Me.owner = owner
            _items = New ToolStripPanelContainList(Of ToolStripPanelContain)(Me)
        End Sub
        Private _items As ToolStripPanelContainList(Of ToolStripPanelContain) = Nothing
        Public ReadOnly Property Items() As ToolStripPanelContainList(Of ToolStripPanelContain)
            Get
                Return _items
            End Get
        End Property
    End Class
    Private Class ToolStripPanelContainList(Of T As ToolStripPanelContain)
        Inherits List(Of T)

        Private owner As ToolStripPanelContainerHost = Nothing
        Public Sub New(ByVal owner As ToolStripPanelContainerHost)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' Sets the entry's parent before storing it, because the close handler needs it to reach
        ''' the panel. This only happens when Add is called through this list type, since the base
        ''' Add is shadowed, not overridden.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As T)
            item.parent = owner.owner
            MyBase.Add(item)
        End Sub
        ''' <summary>
        ''' Compares form references and returns the first matching entry, or Nothing when no entry
        ''' belongs to the form.
        ''' </summary>
        Public Function ItemByForm(ByVal form As Form) As T
            For Each item As T In Me
                If item.FindForm Is form Then
                    Return item
                End If
            Next
            Return Nothing
        End Function
    End Class
    Private Class ToolStripPanelContain
        Private _findForm As Form = Nothing
        Protected Friend parent As ToolStripPanelEx = Nothing
        Public Sub New(ByVal f As Form)
            _findForm = f
            If _findForm IsNot Nothing Then
                AddHandler _findForm.FormClosed, AddressOf parentForm_FormClosed
            End If
        End Sub
        ''' <summary>
        ''' Takes this form's adopted strips back out of the owning panel when the form closes,
        ''' disposes them and drops this entry.
        ''' </summary>
        Private Sub parentForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            ' Relies on parent having been set by ToolStripPanelContainList.Add.
            For Each ctrl As Control In _controls
                parent.Controls.Remove(ctrl)
                ctrl.Dispose()
            Next
            parent.tspcHost.Items.Remove(Me)
        End Sub

        Private _controls As ArrayList = New ArrayList()
        Public ReadOnly Property Controls() As ArrayList
            Get
                Return _controls
            End Get
        End Property

        Public ReadOnly Property FindForm() As Form
            Get
                Return _findForm
            End Get
        End Property
    End Class
#End Region

    Private tspcHost As ToolStripPanelContainerHost = Nothing
    Public Sub New()
        tspcHost = New ToolStripPanelContainerHost(Me)
    End Sub

    ''' <summary>
    ''' Subscribes only at run time and only when the host form is an MDI container. Otherwise the
    ''' panel behaves as a plain ToolStripPanel.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        If DesignMode Then
            Exit Sub
        End If
        If ParentForm Is Nothing OrElse ParentForm.IsMdiContainer = False Then
            Exit Sub
        End If
        AddHandler ParentForm.MdiChildActivate, AddressOf ParentForm_MdiChildActivate
    End Sub
    ''' <summary>
    ''' Layout stays suspended for the whole update, and each return path resumes it. With no active
    ''' child, every entry's strips are hidden, because no entry's form equals Nothing.
    ''' </summary>
    Private Sub ParentForm_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs)
        SuspendLayout()
        If ParentForm.ActiveMdiChild Is Nothing Then
            For Each itm As ToolStripPanelContain In tspcHost.Items
                If itm.FindForm IsNot ParentForm.ActiveMdiChild Then
                    For Each ctrl As Control In itm.Controls
                        ctrl.Visible = False
                    Next
                End If
            Next
            ResumeLayout()
            Return
        End If

        ' A child without a matching panel adds no strips, but the other children's strips are
        ' still hidden.
        Dim tspe As ToolStripPanelEx = GetMdiChildToolStripPanelEx()
        If tspe Is Nothing Then
            For Each itm As ToolStripPanelContain In tspcHost.Items
                If itm.FindForm IsNot ParentForm.ActiveMdiChild Then
                    For Each ctrl As Control In itm.Controls
                        ctrl.Visible = False
                    Next
                End If
            Next
            ResumeLayout()
            Return
        End If

        ' On a child's first activation, its strips are adopted and recorded. Later activations
        ' just show the recorded strips again.
        Dim tspCon As ToolStripPanelContain = tspcHost.Items.ItemByForm(ParentForm.ActiveMdiChild)
        If tspCon Is Nothing Then
            tspCon = New ToolStripPanelContain(ParentForm.ActiveMdiChild)
            ' The strips are copied into an array first because Join moves each one out of the
            ' child panel's Controls.
            Dim ctrls() As ToolStrip = GetToolStripFromToolStripPanelEx(tspe)
            For Each ts As ToolStrip In ctrls
                tspCon.Controls.Add(ts)
                Join(ts, GetMargeLocation())
            Next
            tspcHost.Items.Add(tspCon)
        Else
            For Each ctrl As Control In tspCon.Controls
                ctrl.Visible = True
            Next
        End If
        ' The child's own panel is hidden, since its strips are now shown here.
        tspe.Visible = False

        For Each itm As ToolStripPanelContain In tspcHost.Items
            If itm.FindForm IsNot ParentForm.ActiveMdiChild Then
                For Each ctrl As Control In itm.Controls
                    ctrl.Visible = False
                Next
            End If
        Next
        ResumeLayout()
    End Sub
    ''' <summary>
    ''' Finds where the next strip goes on the last row. It skips menu strips and walks the row
    ''' while each control starts at or before the current point. A visible control moves the point
    ''' to its right edge at its top; a hidden one moves the point down to its bottom. For example,
    ''' visible strips at Left 0 and 100, each 100 wide, give (200, top), and a third strip at Left
    ''' 250 ends the walk. If there are no rows, the result is (0, 0).
    ''' </summary>
    Private Function GetMargeLocation() As Point
        Dim p As Point = Point.Empty
        If Rows.Length <= 0 Then
            Return p
        End If

        Dim tspr As ToolStripPanelRow = Rows(Rows.Length - 1)
        For Each ctrl As Control In tspr.Controls
            If TypeOf ctrl Is MenuStrip Then
                Continue For
            End If
            If ctrl.Left > p.X Then
                Exit For
            End If
            If ctrl.Visible = False Then
                p.Y = ctrl.Bottom
            Else
                p = New Point(ctrl.Right, ctrl.Top)
            End If
        Next
        Return p
    End Function
    ''' <summary>
    ''' Returns every control of the given panel except menu strips, as a new array. Returns an
    ''' empty array when there are none.
    ''' </summary>
    Private Function GetToolStripFromToolStripPanelEx(ByVal tspe As ToolStripPanelEx) As ToolStrip()
        Dim aral As ArrayList = New ArrayList()
        For Each ctrl As ToolStrip In tspe.Controls
            If TypeOf ctrl Is MenuStrip = False Then
                aral.Add(ctrl)
            End If
        Next
        If aral.Count <= 0 Then
            Return New ToolStrip() {}
        End If
        Dim strips(aral.Count - 1) As ToolStrip
        aral.CopyTo(strips, 0)
        Return strips
    End Function
    ''' <summary>
    ''' Returns the first direct control of the active child that is a ToolStripPanelEx docked on
    ''' the same side as this panel, or Nothing.
    ''' </summary>
    Private Function GetMdiChildToolStripPanelEx() As ToolStripPanelEx
        For Each ctrl As Control In ParentForm.ActiveMdiChild.Controls
            If TypeOf ctrl Is ToolStripPanelEx = False Then
                Continue For
            End If
            If ctrl.Dock <> Dock Then
                Continue For
            End If
            Return CType(ctrl, ToolStripPanelEx)
        Next
        Return Nothing
    End Function
End Class
End Namespace
