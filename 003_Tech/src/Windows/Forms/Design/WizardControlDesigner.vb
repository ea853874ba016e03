Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace Windows.Forms.Design
''' <summary>
''' Designer for WizardControl. It keeps the control's selected page in step with the designer's
''' selection and passes drag-and-drop to the designer of the selected page.
''' </summary>
Friend Class WizardControlDesigner
    Inherits ParentControlDesigner
    Private tabControlSelected As Boolean = False

    Private removeVerb As DesignerVerb = Nothing
    Private designerVerbs As DesignerVerbCollection = Nothing

    ''' <summary>
    '''  Handle forwarding of DragDrop to selected page
    ''' </summary>
    Private forwardOnDrag As Boolean = False

    ''' <summary>
    ''' True only while InitializeNewComponent runs OnAdd. OnAdd then skips its own change
    ''' notifications, and InitializeNewComponent raises a single pair afterwards.
    ''' </summary>
    Private addingOnInitialize As Boolean = False


    Public Sub New()
    End Sub

#Region "FORCE TABPAGE CREATION"

    Private Sub OnAdd(ByVal sender As Object, ByVal eevent As EventArgs)
        Dim wizardControl As WizardControl = DirectCast(Me.Component, WizardControl)
        Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
        If host Is Nothing Then
            Return
        End If
        Dim t As DesignerTransaction = Nothing

        Try
            Try
                ' A canceled checkout returns before any page is created. Any other checkout
                ' failure is rethrown.
                t = host.CreateTransaction(String.Format("WizardControlAddTab{0}", Component.Site.Name))
            Catch ex As CheckoutException
                If ex Is CheckoutException.Canceled Then
                    Return
                End If

                Throw ex
            End Try

            ' We create a new tab. We cannot just create it though... we have 
            ' to also set its text and parent it to the tab control.
            '
            Dim member As MemberDescriptor = TypeDescriptor.GetProperties(wizardControl)("WizardPages")

            Dim newWizardPage As WizardPage = DirectCast(host.CreateComponent(GetType(WizardPage)), WizardPage)
            ' The changing notification comes after CreateComponent, so the new page already
            ' exists when listeners see the collection change.
            If Not addingOnInitialize Then
                RaiseComponentChanging(member)
            End If

            newWizardPage.Padding = New Padding(3)

            ' Initialize the tab text.
            '
            Dim text As String = Nothing
            Dim nameProp As PropertyDescriptor = TypeDescriptor.GetProperties(newWizardPage)("Name")
            If nameProp IsNot Nothing AndAlso nameProp.PropertyType Is GetType(String) Then
                ' The page's site-assigned Name becomes its initial Text.
                text = DirectCast(nameProp.GetValue(newWizardPage), String)
            End If
            If text IsNot Nothing Then
                Dim textProp As PropertyDescriptor = TypeDescriptor.GetProperties(newWizardPage)("Text")
                If textProp IsNot Nothing Then
                    textProp.SetValue(newWizardPage, text)
                End If
            End If
            Dim uvsbc As PropertyDescriptor = TypeDescriptor.GetProperties(newWizardPage)("UseVisualStyleBackColor")
            If uvsbc IsNot Nothing AndAlso uvsbc.PropertyType Is GetType(Boolean) AndAlso (Not uvsbc.IsReadOnly AndAlso uvsbc.IsBrowsable) Then
                uvsbc.SetValue(newWizardPage, True)
            End If

            ' The last index is selected so that the page just added is shown.
            wizardControl.WizardPages.Add(newWizardPage)
            wizardControl.SelectedIndex = wizardControl.PageCount - 1

            If Not addingOnInitialize Then
                RaiseComponentChanged(member, Nothing, Nothing)
            End If
        Finally
            If t IsNot Nothing Then
                ' The transaction is committed in Finally, so it is committed even when a step
                ' above throws.
                t.Commit()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  The handler for the "Remove tab" verb.  Removes the selected tabpage from the
    '''  parent tab control.
    ''' </summary>
    Private Sub OnRemove(ByVal sender As Object, ByVal eevent As EventArgs)
        ' Removes the selected page in one transaction and destroys its component.
        Dim wizardControl As WizardControl = DirectCast(Me.Component, WizardControl)
        If wizardControl Is Nothing OrElse wizardControl.WizardPages.Count = 0 Then
            ' No control or no pages...
            ' Remove TabPage verb should be disabled... just return. 
            '
            Return
        End If

        Dim member As MemberDescriptor = TypeDescriptor.GetProperties(Me.Component)("WizardPages")
        Dim tabPage As WizardPage = wizardControl.SelectedPage
        Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
        If host Is Nothing Then
            Return
        End If

        Dim t As DesignerTransaction = Nothing
        Try
            Try
                t = host.CreateTransaction(String.Format("WizardControlRemoveTab{0}{1}", tabPage.Site.Name, Component.Site.Name))
                ' RaiseComponentChanging sits inside the checkout Try, so a canceled checkout
                ' returns before anything is removed.
                RaiseComponentChanging(member)
            Catch ex As CheckoutException
                If ex Is CheckoutException.Canceled Then
                    Return
                End If
                Throw ex
            End Try

            ' THis order of events cause the control to repaint in VS without this tabpage...
            '
            wizardControl.WizardPages.Remove(tabPage)
            ' The page leaves the collection before its component is destroyed.
            host.DestroyComponent(tabPage)
            RaiseComponentChanged(member, Nothing, Nothing)
        Finally
            If t IsNot Nothing Then
                t.Commit()
            End If
        End Try
    End Sub

#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' If we had a mechanism for the component change event hooked up 
        ' to the verb, then we need to unhook it here.
        '
        If disposing Then
            ' These handlers match the ones added in Initialize and are detached only when
            ' disposing.
            Dim selSvc As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
            If selSvc IsNot Nothing Then
                RemoveHandler selSvc.SelectionChanged, AddressOf OnSelectionChanged
            End If
            Dim componentChangeSvc As IComponentChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            If componentChangeSvc IsNot Nothing Then
                RemoveHandler componentChangeSvc.ComponentChanged, AddressOf OnComponentChanged
            End If

            Dim tabCtrl As TabControl = TryCast(Me.Control, TabControl)
            If tabCtrl IsNot Nothing Then
                RemoveHandler tabCtrl.SelectedIndexChanged, AddressOf Me.OnTabSelectedIndexChanged
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Only a WizardPage that is not already in PageContainer can be parented. All other controls
    ''' are refused.
    ''' </summary>
    Public Overloads Overrides Function CanParent(ByVal control As Control) As Boolean
        If TypeOf control Is WizardPage Then
            Return Not DirectCast(Me.Control, WizardControl).PageContainer.Controls.Contains(control)
        End If

        Return False
    End Function

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' The verbs are built once. The remove verb's Enabled state is refreshed on every get.
            If designerVerbs Is Nothing Then
                ' Hookup the component changed event which will force us to change the enabled status of
                ' the remove verb.
                '
                removeVerb = New DesignerVerb("删除向导页", AddressOf Me.OnRemove)

                designerVerbs = New DesignerVerbCollection()
                designerVerbs.Add(New DesignerVerb("添加向导页", AddressOf Me.OnAdd))
                designerVerbs.Add(removeVerb)
            End If

            ' Enabled status may need to change whenever we get an Add/RemoveTab.  This can be 
            ' triggered by user action OR by our add/remove functions above.
            '
            If Me.Control IsNot Nothing Then
                removeVerb.Enabled = (DirectCast(Me.Control, WizardControl).WizardPages.Count <> 0)
            End If

            Return designerVerbs
        End Get
    End Property

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)
        ' Initialize subscribes to selection changes, component changes and the control's page
        ' switches.
        Me.AutoResizeHandles = True

        Dim tabCtrl As WizardControl = TryCast(component, WizardControl)

        Dim selSvc As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
        If selSvc IsNot Nothing Then
            AddHandler selSvc.SelectionChanged, AddressOf OnSelectionChanged
        End If
        Dim componentChangeSvc As IComponentChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        If componentChangeSvc IsNot Nothing Then
            AddHandler componentChangeSvc.ComponentChanged, AddressOf OnComponentChanged
        End If

        If tabCtrl IsNot Nothing Then
            AddHandler tabCtrl.SelectedIndexChanged, AddressOf Me.OnTabSelectedIndexChanged
        End If

    End Sub

    ''' <param name='defaultValues'>
    '''   An IDictionary indexed by property name.  Each
    '''   value must agree with the type of the corresponding property, or null
    '''   to indicate the component should use whatever value is normal for the
    '''   property type.
    ''' </param>
    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
        Try
            ' The Try/Finally clears the flag even if OnAdd throws, so later adds raise their own
            ' notifications.
            addingOnInitialize = True

            ' Add the default tabs...
            '
            OnAdd(Me, EventArgs.Empty)
        Finally
            addingOnInitialize = False
        End Try

        Dim prop As MemberDescriptor = TypeDescriptor.GetProperties(Me.Component)("WizardPages")
        ' One changing/changed pair stands for the default page added above.
        RaiseComponentChanging(prop)
        RaiseComponentChanged(prop, Nothing, Nothing)

        ' Make it so the first time that it is viewed that the tab control
        ' appears with the first tab page selected in the designer.
        '
        Dim wizardControl As WizardControl = DirectCast(Me.Component, WizardControl)
        If wizardControl IsNot Nothing Then
            ' Index 0 is the page that OnAdd added just above.
            wizardControl.SelectedIndex = 0
        End If
    End Sub

    Private Sub OnComponentChanged(ByVal sender As Object, ByVal e As ComponentChangedEventArgs)
        ' Any component change in the designer rechecks the remove verb, whether it came from
        ' these verbs or from the user.
        CheckVerbStatus()
    End Sub

    ''' <summary>
    '''  Changes the removeVerbs.Enabled property to match the TabControl's tabpages length.
    ''' </summary>
    ''' 
    Private Sub CheckVerbStatus()
        If removeVerb IsNot Nothing Then
            removeVerb.Enabled = (DirectCast(Me.Control, WizardControl).PageCount > 0)
        End If
    End Sub

    ''' <summary>
    ''' When the shown page changes, the selection is kept only if it holds a control inside the
    ''' newly selected page. Otherwise the wizard control itself is selected, so the selection never
    ''' stays on a hidden page.
    ''' </summary>
    Private Sub OnTabSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim selSvc As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
        If selSvc IsNot Nothing Then
            Dim sel As ICollection = selSvc.GetSelectedComponents()
            Dim tabCtrl As WizardControl = DirectCast(Me.Component, WizardControl)

            Dim tabPageSelected As Boolean = False
            For Each comp As Object In sel
                Dim tabPage As WizardPage = GetWizardPageOfComponent(comp)
                If tabPage IsNot Nothing AndAlso tabPage.Parent Is tabCtrl.PageContainer AndAlso tabPage Is tabCtrl.SelectedPage Then
                    tabPageSelected = True
                    Exit For
                End If
            Next

            If Not tabPageSelected Then
                selSvc.SetSelectedComponents(New Object() {Me.Component})
            End If
        End If
    End Sub

    Private Sub OnRightToLeftLayoutChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.BehaviorService IsNot Nothing Then
            BehaviorService.SyncSelection()
        End If
    End Sub

    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim selSvc As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
        ' This flag is cleared on every selection change and set again only if the wizard control
        ' itself is selected.
        tabControlSelected = False

        If selSvc IsNot Nothing Then
            Dim sel As ICollection = selSvc.GetSelectedComponents()
            Dim tabCtrl As WizardControl = DirectCast(Me.Component, WizardControl)
            For Each comp As Object In sel
                If comp Is tabCtrl Then
                    tabControlSelected = True
                End If

                Dim tabPage As WizardPage = GetWizardPageOfComponent(comp)
                ' The first selected component that lies on one of this control's pages makes that
                ' page current. Any later components are not examined.
                If tabPage IsNot Nothing AndAlso tabPage.Parent Is tabCtrl.PageContainer Then
                    tabControlSelected = False
                    tabCtrl.SelectedPage = tabPage
                    Return
                End If
            Next
        End If
    End Sub

#Region "Tab page designer"

    ''' <summary>
    '''  Returns the designer for the selected page
    ''' </summary>
    Private Function GetSelectedTabPageDesigner() As WizardPageDesigner
        Dim wizPageDesigner As WizardPageDesigner = Nothing

        Dim tabPage As WizardPage = DirectCast(Me.Component, WizardControl).SelectedPage
        If tabPage IsNot Nothing Then
            Dim idh As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
            If idh IsNot Nothing Then
                wizPageDesigner = TryCast(idh.GetDesigner(tabPage), WizardPageDesigner)
            End If
        End If

        Return wizPageDesigner
    End Function

#End Region

    ''' <summary>
    '''  Returns the parent WizardPage of "comp" assuming that "comp" is a control.
    '''  If "comp" is not a control, null is returned.  If comp is not parented to
    '''  a WizardPage, null will be returned.
    ''' </summary>
    Friend Shared Function GetWizardPageOfComponent(ByVal comp As Object) As WizardPage
        ' Walks up the parent chain. A WizardPage passed in is returned as itself, and a control
        ' with no WizardPage ancestor gives Nothing.
        If Not (TypeOf comp Is Control) Then
            Return Nothing
        End If

        Dim ctl As Control = DirectCast(comp, Control)

        ' Find the WizardPage
        '
        While ctl IsNot Nothing AndAlso Not (TypeOf ctl Is WizardPage)
            ctl = ctl.Parent
        End While

        Return DirectCast(ctl, WizardPage)
    End Function

#Region "child to ... helper"

    ''' <summary>
    '''  Returns the sign-extended low-order word of n.
    ''' </summary>
    Friend Shared Function SignedLOWORD(ByVal n As Integer) As Integer
        ' Shifting left and then arithmetically right by 16 copies bit 15 into the high word. For
        ' example, 0xFFFF gives -1 and 0x0010 gives 16.
        Dim i As Integer = n And 65535
        i = i << 16
        i = i >> 16
        Return i
    End Function

    ''' <summary>
    '''  Handle forwarding drop events to the selected page
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal de As DragEventArgs)
        ' forwardOnDrag is set in OnDragEnter and cleared after a drop or leave, so every drag
        ' sequence decides again.
        If Not forwardOnDrag Then
            MyBase.OnDragDrop(de)
        Else
            Dim tabEditor As WizardPageDesigner = GetSelectedTabPageDesigner()
            If tabEditor IsNot Nothing Then
                tabEditor.OnDragDropInternal(de)
            End If
        End If
        forwardOnDrag = False
    End Sub

    ''' <summary>
    '''  Handle forwarding drag events to the selected page
    ''' </summary>
    Protected Overrides Sub OnDragEnter(ByVal de As DragEventArgs)
        forwardOnDrag = False
        ' Only a dragged WizardPage is handled by this designer. Any other data goes to the
        ' selected page's designer.
        If Not (TypeOf de.Data Is WizardPage) Then
            forwardOnDrag = True
        End If
        If Not forwardOnDrag Then
            MyBase.OnDragEnter(de)
        Else
            Dim tabEditor As WizardPageDesigner = GetSelectedTabPageDesigner()
            If tabEditor Is Nothing Then
                Return
            End If

            tabEditor.OnDragEnterInternal(de)
        End If
    End Sub

    ''' <summary>
    '''  Handle forwarding drag events to the selected page
    ''' </summary>
    Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
        If Not forwardOnDrag Then
            MyBase.OnDragLeave(e)
        Else
            Dim tabEditor As WizardPageDesigner = GetSelectedTabPageDesigner()
            If tabEditor IsNot Nothing Then
                tabEditor.OnDragLeaveInternal(e)
            End If
        End If
        forwardOnDrag = False
    End Sub

    ''' <summary>
    '''  Handle forwarding drag events to the selected page
    ''' </summary>
    Protected Overrides Sub OnDragOver(ByVal de As DragEventArgs)
        If Not forwardOnDrag Then
            MyBase.OnDragOver(de)
        Else
            Dim tab As WizardControl = DirectCast(Me.Control, WizardControl)

            ' Drops outside DisplayRectangle, such as over the control's frame, are refused with
            ' DragDropEffects.None.
            Dim inTabArea As Boolean = tab.DisplayRectangle.Contains(Me.Control.PointToClient(New Point(de.X, de.Y)))
            If Not inTabArea Then
                de.Effect = DragDropEffects.None
            Else
                Dim tabEditor As WizardPageDesigner = GetSelectedTabPageDesigner()
                If tabEditor IsNot Nothing Then
                    tabEditor.OnDragOverInternal(de)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    '''  Handle forwarding drag events to the selected page
    ''' </summary>
    Protected Overrides Sub OnGiveFeedback(ByVal e As GiveFeedbackEventArgs)
        If Not forwardOnDrag Then
            MyBase.OnGiveFeedback(e)
        Else
            Dim tabEditor As WizardPageDesigner = GetSelectedTabPageDesigner()
            If tabEditor Is Nothing Then
                Return
            End If

            tabEditor.OnGiveFeedbackInternal(e)
        End If
    End Sub

    ''' <summary>
    '''  TabControl needs to know when certain native messages (appropriately sized, leftclick) are
    '''  mouse down messages (and should not be filtered out), and that other messages (rightclick
    '''  for example) are not.  Otherwise, you can get unwanted behavior like:
    '''      - Not getting the context menu on right click
    '''      - Changing the selected tab when the control's shell is moved.
    ''' </summary>

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case 123 ' WM_CONTEXTMENU
                ' The X and Y screen coordinates are the signed low and high words of LParam. The
                ' arithmetic shift keeps the sign of Y. Only the low 32 bits of LParam are read.
                Dim lParam As Integer = CInt((m.LParam.ToInt64() << 32) >> 32)
                Dim x As Integer = SignedLOWORD(lParam)
                Dim y As Integer = lParam >> 16

                ' Both values are -1 when the menu is opened from the keyboard, so the cursor
                ' position is used instead.
                If x = -1 AndAlso y = -1 Then
                    Dim pos As Point = Cursor.Position
                    x = pos.X
                    y = pos.Y
                End If

                OnContextMenu(x, y)
            Case 132 ' WM_NCHITTEST
                MyBase.WndProc(m)

                ' HTTRANSPARENT (-1) is turned into HTCLIENT (1), so the designer still receives
                ' mouse messages over this area.
                If CInt(m.Result) = -1 Then
                    m.Result = New IntPtr(1)
                End If
            Case 276, 277 ' WM_HSCROLL, WM_VSCROLL
                ' The adorner area is invalidated before scrolling so that selection glyphs are
                ' redrawn at the new offset.
                BehaviorService.Invalidate(BehaviorService.ControlRectInAdornerWindow(Me.Control))
                MyBase.WndProc(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

#End Region
End Class
End Namespace
