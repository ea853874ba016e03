Namespace Windows.Forms
    ''' <summary>
    ''' 停靠的工具窗口容器: 每个 IToolWindow 占一页 (标题为 Name, 提示为 Description, 图标为
    ''' Image), 一次显示一个。容器不会小于各工具窗口的 MinimumSize。
    ''' </summary>
    Public Class ToolWindowHost
        Inherits TabControl

        ''' <summary>
        ''' Maps each added tool window to its page; ShowToolWindow looks pages up by this key.
        ''' </summary>
        Private ReadOnly _pages As New Dictionary(Of IToolWindow, TabPage)

        Public Sub New()
            ' The host creates its own image list, and each tool-window icon is appended to it in
            ' the order the windows are added.
            ImageList = New ImageList()
            ShowToolTips = True
        End Sub

        Public Sub AddToolWindow(ByVal toolWindow As IToolWindow)
            ' Adding the same tool window twice is ignored.
            If _pages.ContainsKey(toolWindow) Then Exit Sub
            Dim page As New TabPage(toolWindow.Name)
            page.ToolTipText = toolWindow.Description
            If toolWindow.Image IsNot Nothing Then
                ImageList.Images.Add(toolWindow.Image)
                ' The new image is last in the list, so its index is Count - 1.
                page.ImageIndex = ImageList.Images.Count - 1
            End If
            toolWindow.View.Dock = DockStyle.Fill
            page.Controls.Add(toolWindow.View)
            TabPages.Add(page)
            _pages.Add(toolWindow, page)
            ' border is the tab strip and frame around the page area. For example, if Size is
            ' 240×300 and DisplayRectangle is 232×270, border is 8×30, and a view with MinimumSize
            ' 200×180 requires at least 208×210.
            Dim border As Size = Size - DisplayRectangle.Size
            Dim least As Size = toolWindow.View.MinimumSize + border
            ' Each dimension only grows, so the host never becomes smaller than any tool window
            ' added earlier.
            MinimumSize = New Size(Math.Max(MinimumSize.Width, least.Width), Math.Max(MinimumSize.Height, least.Height))
        End Sub

        Public Sub ShowToolWindow(ByVal toolWindow As IToolWindow)
            Dim page As TabPage = Nothing
            ' A tool window that was never added leaves the selection unchanged.
            If _pages.TryGetValue(toolWindow, page) Then SelectedTab = page
        End Sub
    End Class
End Namespace
