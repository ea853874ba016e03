Imports System.Resources

Namespace Windows.Forms
    ''' <summary>
    ''' ToolStripWindowMenuItem 的摘要说明。
    ''' </summary>
    Public Class ToolStripWindowMenuItem
        Inherits ToolStripMenuItem

#Region "Own Methods Impl"
        Private tsmiCascade As ToolStripMenuItem = Nothing
        Private tsmiHorizontal As ToolStripMenuItem = Nothing
        Private tsmiVertical As ToolStripMenuItem = Nothing
        Private tsmiArrangeIcons As ToolStripMenuItem = Nothing
        Private mainForm As Form = Nothing

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        Sub New()
            ' The four layout items are created once and reused on every drop-down rebuild. They
            ' share one handler that tells them apart by sender identity.
            tsmiCascade = New ToolStripMenuItem("层叠(&C)", Global.MiniTools.Properties.Resources.CascadeWindowsHS, New EventHandler(AddressOf OnWindowLayoutChanged))
            tsmiHorizontal = New ToolStripMenuItem("水平排列(&H)", Global.MiniTools.Properties.Resources.TileWindowsHorizontallyHS, New EventHandler(AddressOf OnWindowLayoutChanged))
            tsmiVertical = New ToolStripMenuItem("垂直排列(&V)", Global.MiniTools.Properties.Resources.TitleWindowsVerticalHS, New EventHandler(AddressOf OnWindowLayoutChanged))
            tsmiArrangeIcons = New ToolStripMenuItem("排列图标(&I)", Nothing, New EventHandler(AddressOf OnWindowLayoutChanged))
        End Sub

        ''' <summary>
        ''' 创建默认的下拉菜单
        ''' </summary>
        Protected Overrides Function CreateDefaultDropDown() As ToolStripDropDown
            Dim tsdd As ToolStripDropDown = MyBase.CreateDefaultDropDown()
            ' In design mode the drop-down is returned without the layout items.
            If tsdd Is Nothing OrElse Me.DesignMode Then Return tsdd
            tsdd.Items.Add(tsmiCascade)
            tsdd.Items.Add(tsmiHorizontal)
            tsdd.Items.Add(tsmiVertical)
            tsdd.Items.Add(tsmiArrangeIcons)

            Return tsdd
        End Function

        ''' <summary>
        ''' 打开下拉菜单事件
        ''' </summary>
        Protected Overrides Sub OnDropDownOpened(ByVal e As EventArgs)
            MyBase.OnDropDownOpened(e)
            ' The host form is looked up on the first open and then cached. This requires the item
            ' to sit on a strip that has a parent control.
            If mainForm Is Nothing Then mainForm = Me.Parent.Parent.FindForm()

            'Remove all items except the MDI window arrangement items
            'so that when we add the open children we don't duplicate	them
            Dim tmpary As New ArrayList()
            'if they add anything else to the drop down such as menu item
            'separators, we want to be able to remove them when we add
            'the child form menus. 
            For Each curItem As ToolStripItem In Me.DropDownItems
                ' Items to remove are collected first, because removing from DropDownItems while
                ' enumerating it would break the For Each.
                If curItem Is tsmiArrangeIcons OrElse curItem Is tsmiCascade OrElse curItem Is tsmiHorizontal OrElse curItem Is tsmiVertical Then
                    'found one we want to keep
                Else
                    'remember the item so we can delete it
                    tmpary.Add(curItem)
                End If
            Next
            'Now remove all the items
            If tmpary.Count > 0 Then
                For Each curItem As ToolStripItem In tmpary
                    Me.DropDownItems.Remove(curItem)
                Next
            End If

            'Find the open MDI children and add them to the list
            If mainForm Is Nothing OrElse Not mainForm.IsMdiContainer Then Return
            ' With no children, nothing follows the layout items, so no trailing separator is
            ' added.
            If mainForm.MdiChildren.Length <= 0 Then Return

            'Add an item to the list for each opened Mdi Child
            Me.DropDownItems.Add("-")

            ' Numbering starts at 1 and the "&" makes the digit a mnemonic. Example: the third
            ' child titled "Report" becomes "&3 - Report" and is shown as "3 - Report" with 3
            ' underlined. A "&" inside a window title is treated as a mnemonic as well.
            Dim windowItem As Integer = 1
            Dim win As Form
            Dim menuItem As ToolStripMenuItem
            For Each win In mainForm.MdiChildren
                'create the menu item
                menuItem = New ToolStripMenuItem(String.Format("&{0} - {1}", windowItem, win.Text), Nothing, _
                       New EventHandler(AddressOf OnMdiChildWindowMenuClick))

                'stash a reference to the form it represents in the Tag property
                'so we can activate it when clicked.
                menuItem.Tag = win

                windowItem += 1

                Me.DropDownItems.Add(menuItem)
            Next
        End Sub

        ''' <summary>
        ''' 菜单点击事件
        ''' </summary>
        Private Sub OnMdiChildWindowMenuClick(ByVal sender As Object, ByVal e As EventArgs)
            'cast the sender to a menu item
            If Not (TypeOf (sender) Is ToolStripMenuItem) Then Return
            Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            'Activate the form, which is referenced by the menu items tag.
            CType(tsmi.Tag, Form).Activate()
        End Sub

        ''' <summary>
        ''' 子窗体布局
        ''' </summary>
        Private Sub OnWindowLayoutChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Layout clicks before the drop-down has first opened do nothing, because mainForm is
            ' only set there.
            If mainForm Is Nothing Then Return

            If sender Is tsmiCascade Then
                mainForm.LayoutMdi(MdiLayout.Cascade)
            ElseIf sender Is tsmiHorizontal Then
                mainForm.LayoutMdi(MdiLayout.TileHorizontal)
            ElseIf sender Is tsmiVertical Then
                mainForm.LayoutMdi(MdiLayout.TileVertical)
            ElseIf sender Is tsmiArrangeIcons Then
                mainForm.LayoutMdi(MdiLayout.ArrangeIcons)
            End If
        End Sub

#End Region

    End Class
End Namespace
