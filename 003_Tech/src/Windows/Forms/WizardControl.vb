' Hosts a step-by-step wizard that shows one WizardPage at a time inside a page panel and moves
' between pages with Back, Next, Finish and Cancel buttons. Pages live in a WizardPageList, whose
' Add places each page hidden in the panel and links it to this control. SelectedIndex is the
' central path: it hides the old page, shows the new one, passes over pages marked Skip, refreshes
' the header through UpdatePageInfo and recomputes the buttons. The Enable*Button properties force
' button states only until the next page change. Escape and the Cancel button both raise Cancel,
' and Finish applies the *OnFinish options before raising Finished.
Namespace Windows.Forms
    <System.ComponentModel.DefaultEvent("SelectedIndexChanged")> _
    <System.ComponentModel.DefaultProperty("WizardPages")> _
    <System.ComponentModel.Designer( _
     GetType(Tech.Windows.Forms.Design.WizardControlDesigner))> _
    Public Class WizardControl

#Region "字段"
        ''' <summary>
        ''' Header image for pages that have none. The constructor seeds it from the picture box set
        ''' up in InitializeComponent.
        ''' </summary>
        Private _defaultImage As Image = Nothing
        Private _wizardPages As WizardPageList(Of WizardPage) = Nothing

        ''' <summary>
        ''' -1 means no page has been selected yet.
        ''' </summary>
        Private _selectedIndex As Integer = -1
        ''' <summary>
        ''' With Default, SelectedIndex computes the button state itself. Yes or No force it until
        ''' the next page change.
        ''' </summary>
        Private enableBack As Status = Status.Default
        Private enableNext As Status = Status.Default
        Private enableFinish As Status = Status.Default
        ''' <summary>
        ''' Default and Yes both hide Cancel when Finish is pressed; only No keeps it visible.
        ''' </summary>
        Private _cancelButtonHideOnFinish As Status = Status.Default
        ''' <summary>
        ''' Default and Yes both disable Back when Finish is pressed; only No keeps it enabled.
        ''' </summary>
        Private _backButtonDisableOnFinish As Status = Status.Default
#End Region

#Region "基本重载和事件"
        Public Sub New()
            Me.InitializeComponent()
            _defaultImage = pbImage.Image
            _wizardPages = New WizardPageList(Of WizardPage)(Me)
            ' The list was just created and is empty, so Back and Next start disabled.
            bnBack.Enabled = Not (_wizardPages.Count = 0)
            bnNext.Enabled = Not (_wizardPages.Count = 0)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' Page 0 is selected on load, because by then the handle exists and SelectedIndex
            ' actually shows the page.
            If _wizardPages.Count = 0 Then Exit Sub
            If _selectedIndex = 0 Then Exit Sub
            Me.SelectedIndex = 0
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' Escape is consumed here, so it raises Cancel without reaching child controls or the
            ' form.
            If keyData = Keys.Escape Then
                '强制取消事件发生
                Me.OnCancel(EventArgs.Empty)
                Return True
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
#End Region

#Region "Event"
        <System.ComponentModel.Category("操作"), System.ComponentModel.Description( _
         "当取消键按下时发生")> _
        Public Event Cancel As EventHandler

        <System.ComponentModel.Category("操作"), System.ComponentModel.Description( _
           "当完成键按下时发生")> _
        Public Event Finished As EventHandler

        <System.ComponentModel.Category("操作"), System.ComponentModel.Description( _
        "当 Tech.Data.GridEx.Forms.WizardControl.SelectedIndex 属性更改时发生。")> _
        Public Event SelectedIndexChanged As EventHandler
#End Region

#Region "Property"
        ''' <summary> 存放向导控件跳转页的控件容器 </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property PageContainer() As Control
            Get
                Return plPages
            End Get
        End Property

        <System.ComponentModel.Category("外观")> _
        <System.ComponentModel.RefreshProperties( _
        System.ComponentModel.RefreshProperties.Repaint)> _
        <System.ComponentModel.Description("向导控件每页的默认图标")> _
        Public Property DefaultImage() As Image
            Get
                Return _defaultImage
            End Get
            Set(ByVal value As Image)
                ' The picture box changes at once only in design mode. At run time the new default
                ' shows the next time UpdatePageInfo runs for a page that has no image of its own.
                If _defaultImage Is value Then Exit Property
                _defaultImage = value

                If Not Me.DesignMode Then Exit Property
                Me.pbImage.Image = _defaultImage
            End Set
        End Property


        <System.ComponentModel.Description("WizardControl 的 WizardPages。")> _
        <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Content)> _
        <System.ComponentModel.Category("数据")> _
        Public ReadOnly Property WizardPages() As WizardPageList(Of WizardPage)
            Get
                Return _wizardPages
            End Get
        End Property

        <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.EditorBrowsable( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Property SelectedIndex() As Integer
            Get
                Return _selectedIndex
            End Get
            Set(ByVal value As Integer)
                ' Negative values are ignored. There is no upper bound check, so the index can
                ' move past the last page.
                If value < 0 Then Return

                ' Assigning the current index changes nothing and raises no event.
                If _selectedIndex = value Then Return
                ' Before the handle exists, only the button states and the event are updated. The
                ' index is not stored and no page is shown or hidden; OnLoad then selects page 0.
                If Me.IsHandleCreated Then
                    ' SelectedPage is Nothing when the old index is -1 or past the last page.
                    Dim selectedPageTemp As WizardPage = Me.SelectedPage

                    If selectedPageTemp IsNot Nothing Then

                        If Not Me.DesignMode Then
                            ' At run time a hidden page is detached from the panel, so only the
                            ' shown page is parented there. In design mode pages stay parented.
                            selectedPageTemp.Parent = Nothing
                        End If

                        selectedPageTemp.Visible = False
                    End If

                    ' The direction is taken before _selectedIndex is overwritten, so skipped
                    ' pages are passed in the same direction. Example: with pages 0 to 3 and page
                    ' 2 skipped, Next from 1 sets 2, which then sets 3. A skipped first page turns
                    ' Back forward again.
                    Dim isForw As Boolean = (value > _selectedIndex)

                    _selectedIndex = value
                    selectedPageTemp = Me.SelectedPage

                    If selectedPageTemp IsNot Nothing Then
                        If Me.DesignMode = False Then
                            ' A skipped page is hidden and detached, and the setter calls itself
                            ' one step further. That nested call updates the buttons and raises
                            ' the event, so this call returns without doing either.
                            If selectedPageTemp.Skip = True Then
                                selectedPageTemp.Visible = False
                                selectedPageTemp.Parent = Nothing
                                If Not isForw AndAlso Me.SelectedIndex > 0 Then
                                    Me.SelectedIndex = Me.SelectedIndex - 1
                                Else
                                    Me.SelectedIndex = Me.SelectedIndex + 1
                                End If
                                Return
                            End If
                            ' At run time a page is attached to the panel only when it is shown.
                            selectedPageTemp.Parent = plPages
                        End If
                        selectedPageTemp.Visible = True
                        selectedPageTemp.Focus()

                        ' Copies the page's title, detail text, fonts, colors and image into the
                        ' header.
                        UpdatePageInfo(selectedPageTemp)
                    End If
                End If

                ' Finish is enabled only on the last page, Back on any page but the first, and
                ' Next before the last. Example with 3 pages at index 1: Finish off, Back on, Next
                ' on. At -1 all three are off.
                bnFinish.Enabled = (_selectedIndex <> -1) AndAlso (_selectedIndex = _wizardPages.Count - 1)
                bnBack.Enabled = (_selectedIndex <> -1) AndAlso (_selectedIndex <> 0)
                bnNext.Enabled = (_selectedIndex <> -1) AndAlso (_selectedIndex < _wizardPages.Count - 1)

                ' Forced states last for one page only; the buttons keep the values just computed.
                enableBack = Status.Default
                enableNext = Status.Default
                enableFinish = Status.Default
                Me.OnSelectedIndexChanged(EventArgs.Empty)
            End Set
        End Property

        <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        <System.ComponentModel.Description("当前选择的 WizardPage 向导页对象")> _
        <System.ComponentModel.Category("外观")> _
        <System.ComponentModel.Browsable(False)> _
        Public Property SelectedPage() As WizardPage
            Get
                Return Me.SelectedPageInternal
            End Get

            Set(ByVal Value As WizardPage)
                ' A page that is not in the list maps to -1, which SelectedIndex ignores.
                Me.SelectedPageInternal = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property PageCount() As Integer
            Get
                Return If(_wizardPages Is Nothing, 0, _wizardPages.Count)
            End Get
        End Property
        ''' <summary> “上一步”按钮的状态 </summary>
        <System.ComponentModel.DefaultValue(GetType(WizardControl.Status), "Default")> _
        <System.ComponentModel.Category("控件按钮")> _
        <System.ComponentModel.Description("““上一步””按钮的状态")> _
        Public Property EnableBackButton() As Status
            Get
                Return enableBack
            End Get
            Set(ByVal Value As Status)
                If enableBack = Value Then Return
                enableBack = Value
                ' Default leaves the button as it is until the next page change recomputes it,
                ' while Yes or No apply at once. The same holds for Next and Finish below.
                If enableBack = Status.Default Then Return

                bnBack.Enabled = (enableBack = Status.Yes)
            End Set
        End Property
        <System.ComponentModel.Description( _
        "““下一步””按钮的状态")> _
        <System.ComponentModel.Category("控件按钮")> _
       <System.ComponentModel.DefaultValue(GetType(WizardControl.Status), "Default")> _
        Public Property EnableNextButton() As Status
            Get
                Return enableNext
            End Get
            Set(ByVal Value As Status)
                If enableNext = Value Then Return

                enableNext = Value
                If enableNext = Status.Default Then Return

                bnNext.Enabled = (enableNext = Status.Yes)
            End Set
        End Property
        <System.ComponentModel.Description("““完成””按钮的状态")> _
        <System.ComponentModel.Category("控件按钮")> _
        <System.ComponentModel.DefaultValue(GetType(WizardControl.Status), "Default")> _
        Public Property EnableFinishButton() As Status
            Get
                Return enableFinish
            End Get
            Set(ByVal Value As Status)
                If enableFinish = Value Then Return

                enableFinish = Value
                If enableFinish = Status.Default Then Return

                bnFinish.Enabled = (enableFinish = Status.Yes)
            End Set
        End Property
        <System.ComponentModel.Category("控件按钮")> _
        <System.ComponentModel.DefaultValue(GetType(WizardControl.Status), "Default")> _
       <System.ComponentModel.Description( _
        "在按下““完成””键时,““取消””按钮的显示状态")> _
        Public Property CancelButtonHideOnFinish() As Status
            Get
                Return _cancelButtonHideOnFinish
            End Get
            Set(ByVal Value As Status)
                If _cancelButtonHideOnFinish = Value Then Return
                ' Only stored here; OnFinished reads it.
                _cancelButtonHideOnFinish = Value
            End Set
        End Property
        <System.ComponentModel.Description("在按下““完成””键时,““后退””按钮的状态")> _
        <System.ComponentModel.Category("控件按钮")> _
        <System.ComponentModel.DefaultValue(GetType(WizardControl.Status), "Default")> _
        Public Property BackButtonDisableOnFinish() As Status
            Get
                Return _backButtonDisableOnFinish
            End Get
            Set(ByVal Value As Status)
                If _backButtonDisableOnFinish = Value Then Return
                ' Only stored here; OnFinished reads it.
                _backButtonDisableOnFinish = Value
            End Set
        End Property

        Public Enum Status
            [Default]
            Yes
            No
        End Enum

        ''' <summary>
        ''' List of pages that hooks ownership into Add and Remove. These are Overloads, so they run
        ''' only when called through this type and not through a List(Of T) or IList reference.
        ''' </summary>
        Public Class WizardPageList(Of T As WizardPage)
            Inherits List(Of T)

#Region "字段"
            Private owner As WizardControl = Nothing
#End Region

            Protected Friend Sub New(ByVal owner As WizardControl)
                Me.owner = owner
            End Sub

            ''' <summary> 增加一个向导页到集合并重新设置选择的向导页。 </summary>
            ''' <param name="item">一个向导页</param>
            Public Overloads Sub Add(ByVal item As T)
                ' Every new page starts hidden inside the page panel and knows its owner;
                ' SelectedIndex later makes one page visible.
                item.Visible = False
                item.wizardControl = owner
                item.Parent = owner.PageContainer
                MyBase.Add(item)
            End Sub

            ''' <summary> 删除一个向导页 </summary>
            ''' <param name="item">一个需要删除的向导页</param>
            Public Overloads Sub Remove(ByVal item As T)
                ' Both positions are read before the page leaves the list.
                Dim inx As Integer = owner.FindWizardPage(item)
                Dim sltindex As Integer = owner.SelectedIndex

                ' The selection moves while the page is still in the list, so that it is hidden.
                If item IsNot Nothing AndAlso inx <> -1 AndAlso inx = sltindex Then owner.SelectedIndex = 0

                MyBase.Remove(item)
            End Sub
        End Class

#Region "内部和保护 Property"
        <System.ComponentModel.Browsable(False)> _
        Friend Property SelectedPageInternal() As WizardPage
            Get
                ' Returns Nothing instead of throwing when the index is -1 or past the end.
                Dim inx As Integer = Me.SelectedIndex
                Return If(inx <> -1 AndAlso inx < _wizardPages.Count, _
                _wizardPages.Item(inx), Nothing)
            End Get
            Set(ByVal Value As WizardPage)
                Me.SelectedIndex = Me.FindWizardPage(Value)
            End Set
        End Property
#End Region


#End Region

#Region "虚方法和事件"
        Protected Overridable Sub OnCancel(ByVal e As EventArgs)
            RaiseEvent Cancel(Me, e)
        End Sub
        Protected Overridable Sub OnFinished(ByVal e As EventArgs)
            ' Both buttons are changed before Finished is raised, so handlers see the final state
            ' and can still change it.
            If _backButtonDisableOnFinish = Status.Default Then
                bnBack.Enabled = False
            Else
                bnBack.Enabled = Not (_backButtonDisableOnFinish = Status.Yes)
            End If

            If _cancelButtonHideOnFinish = Status.Default Then
                bnCancel.Visible = False
            Else
                bnCancel.Visible = Not (_cancelButtonHideOnFinish = Status.Yes)
            End If

            RaiseEvent Finished(Me, e)
        End Sub

        Protected Overridable Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            RaiseEvent SelectedIndexChanged(Me, e)
        End Sub
#End Region

#Region "方法"
        Friend Function FindWizardPage(ByVal value As WizardPage) As Integer
            ' Returns -1 both for an empty list and for a page that is not found, the same value
            ' IndexOf gives for a missing item.
            If _wizardPages Is Nothing OrElse _wizardPages.Count = 0 Then
                Return -1
            Else
                Return _wizardPages.IndexOf(value)
            End If
        End Function

        Friend Sub UpdateWizardPageProperty(ByVal page As WizardPage)
            If page Is Nothing Then Return
            ' Refreshes the header only when the page passed in is the one being shown.
            If SelectedPage IsNot page Then Return

            UpdatePageInfo(page)
        End Sub

        Private Sub UpdatePageInfo(ByVal page As WizardPage)
            If page Is Nothing Then Return
            ' Layout of the page panel is suspended while the labels, colors and image change, and
            ' resumed once at the end.
            plPages.SuspendLayout()

            lbPageTitle.Text = page.Text
            lbPageTitle.Font = page.TitleFont
            lbPageTitle.ForeColor = page.TitleFontColor
            plWizardPage.BackColor = page.TitleRegionBackColor

            lbPageDetail.Text = page.DetailText
            lbPageDetail.Font = page.DetailFont
            lbPageDetail.ForeColor = page.DetailFontColor

            pbImage.SuspendLayout()
            If page.Image Is Nothing Then
                pbImage.Image = _defaultImage
            Else
                pbImage.Image = page.Image
            End If

            ' An image taller than the header is stretched into an 80-pixel column of full header
            ' height. Otherwise it keeps its natural size and is centred vertically. Example: with
            ' a header of 75 and an image of 49, Top is 13. Without an image neither applies.
            If pbImage.Image IsNot Nothing AndAlso pbImage.Image.Height > plWizardPage.Height Then
                pbImage.SizeMode = PictureBoxSizeMode.StretchImage
                pbImage.Height = plWizardPage.Height
                pbImage.Width = 80
                pbImage.Top = 0
            ElseIf pbImage.Image IsNot Nothing Then
                pbImage.SizeMode = PictureBoxSizeMode.AutoSize
                pbImage.Top = ((plWizardPage.Height - pbImage.Image.Height) \ 2)
            End If

            ' Keeps the picture right-aligned with a 2-pixel margin. Example: a header 500 wide
            ' and an image 80 wide give Left 418.
            pbImage.Left = plWizardPage.Width - pbImage.Width - 2
            pbImage.ResumeLayout(False)
            pbImage.PerformLayout()

            plPages.ResumeLayout()
        End Sub
#End Region


        Private Sub bnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            OnCancel(EventArgs.Empty)
        End Sub
        Private Sub bnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            OnFinished(EventArgs.Empty)
        End Sub
        Private Sub bnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Steps one page forward; skipped pages make SelectedIndex keep going in the same
            ' direction.
            Me.SelectedIndex += 1
        End Sub
        Private Sub bnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' On the first page this asks for -1, which SelectedIndex ignores.
            Me.SelectedIndex -= 1
        End Sub

    End Class
End Namespace
