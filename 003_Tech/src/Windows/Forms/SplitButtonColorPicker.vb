' Provides a tool-strip split button for choosing a color. Its drop-down is built by reflection as
' a table of 16×16 swatch buttons, one for each named Color-typed property of Color and then of
' SystemColors, and each swatch carries its Color in Tag. Clicking a swatch checks it, makes it
' the default item, sets Color and raises PickedColor. Clicking the button half raises PickedColor
' again with the current Color. Setting Color repaints the swatch drawn on the button, refreshes
' the tooltip and raises ColorChanged only when the value differs; ColorPickerImage chooses the
' icon, the swatch shape and, for some values, the button text.
Imports System.Resources
Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing

Namespace Windows.Forms
    <ToolboxItem(False), ToolboxBitmap(GetType(ToolStripSplitButtonColorPicker))> _
    Public Class ToolStripSplitButtonColorPicker
        Inherits ToolStripSplitButton

        ''' <summary>
        ''' Raised only from the Color setter when the value really changes, whether the change
        ''' comes from code or from a swatch click.
        ''' </summary>
        <Category("行为"), Description("在 ToolStripSplitButtonColorPicker.Color 属性值变化时发生。")> _
        Public Event ColorChanged As ColorChangedEventHandler
        ''' <summary>
        ''' Raised on every swatch click and every button click, even when Color did not change, so
        ''' it is the event for applying the color again.
        ''' </summary>
        <Category("操作"), Description("在 ToolStripSplitButtonColorPicker 点击按钮提取 Color 值时发生。")> _
        Public Event PickedColor As ColorChangedEventHandler

        ''' <summary>
        ''' Column count of the drop-down's table layout; the DropDownColumns setter keeps it within
        ''' 1 to 16.
        ''' </summary>
        Private dropDownColumnCountValue As Integer = 16
        ''' <summary>
        ''' Black matches the DefaultValue attribute on the Color property.
        ''' </summary>
        Private colorValue As Color = Color.Black
        Private colorPickerImageValue As ColorPickerImages = ColorPickerImages.None

        Public Sub New()
            MyBase.New()
            ' Sets the initial icon and tooltip, because the ColorPickerImage setter only acts on
            ' a change and None is already the stored value.
            UpdateColorPickerImage(colorPickerImageValue)
        End Sub

        ''' <summary>
        ''' 处理鼠标事件，将默认 Color 传递到  PickedColor 事件
        ''' </summary>
        Protected Overrides Sub OnButtonClick(ByVal e As EventArgs)
            ' An Empty color is treated as nothing to pick, so no event is raised.
            If (Color <> Color.Empty) Then
                OnPickedColor(New ColorChangedEventArgs(colorValue))
            End If
            MyBase.OnButtonClick(e)
        End Sub

        ''' <summary>
        ''' 处理控件下拉菜单中的鼠标事件，将选择的 Color 传递到相关处理事件
        ''' </summary>
        Protected Overrides Sub OnDropDownItemClicked(ByVal e As ToolStripItemClickedEventArgs)
            ' The default swatch clicked again is picked again too.
            If Not DesignMode Then
                ' The previous default is unchecked first, so only one swatch appears checked.
                If TypeOf DefaultItem Is ToolStripButton Then
                    CType(DefaultItem, ToolStripButton).Checked = False
                End If
                ' DefaultItem changes even for items without a Color tag, such as buttons from
                ' AddCustomButton; in that case no swatch stays checked and Color is left as it
                ' was.
                DefaultItem = e.ClickedItem
                If e.ClickedItem.Tag IsNot Nothing AndAlso TypeOf e.ClickedItem.Tag Is Color Then
                    If TypeOf e.ClickedItem Is ToolStripButton Then
                        CType(e.ClickedItem, ToolStripButton).Checked = True
                    End If
                    ' The setter raises ColorChanged only on a change, so when both events fire,
                    ' ColorChanged comes before PickedColor.
                    Color = CType(e.ClickedItem.Tag, Color)
                    OnPickedColor(New ColorChangedEventArgs(colorValue))
                End If
            End If
            ' The base call raises DropDownItemClicked for outside handlers after the color has
            ' been applied.
            MyBase.OnDropDownItemClicked(e)
        End Sub

        ''' <summary>
        ''' 处理当前控件下拉菜单展开时数据，默认情况下查找并选择与 Color 匹配的条目并设置为默认单元
        ''' </summary>
        Protected Overrides Sub OnDropDownOpened(ByVal e As EventArgs)
            ' The search runs only while there is no default item. After a swatch click, setting
            ' Color from code does not move the check mark.
            If DefaultItem Is Nothing Then
                For Each item As ToolStripItem In DropDownItems
                    ' Only the first swatch whose Color equals the current one is checked, because
                    ' of Exit For.
                    If TypeOf item Is ToolStripButton AndAlso TypeOf item.Tag Is Color AndAlso CType(item.Tag, Color) = Color Then
                        CType(item, ToolStripButton).Checked = True
                        DefaultItem = item
                        Exit For
                    End If
                Next item
            End If
            MyBase.OnDropDownOpened(e)
        End Sub

        ''' <summary>
        ''' 处理创建默认的控件显示的下拉菜单
        ''' </summary>
        Protected Overrides Function CreateDefaultDropDown() As System.Windows.Forms.ToolStripDropDown
            ' The base class calls this when it needs its drop-down, so every swatch is created at
            ' that point.
            Return Me.createToolStripDropDown()
        End Function

        ''' <summary>
        ''' 绘制 <see cref="ToolStripSplitButtonColorPicker"/> 控件，包括绘制按钮图像和颜色单元
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The base draws the image and arrow first, so the swatch is painted over them.
            MyBase.OnPaint(e)

            Using brush As Brush = New SolidBrush(colorValue)
                Dim swatch As Rectangle
                If colorPickerImageValue = ColorPickerImages.None Then
                    ' With no icon the whole button face is filled, inset 3 px at the sides and 4
                    ' px at top and bottom; a 23×22 button at the origin gives a 17×14 rectangle
                    ' at (3,4).
                    swatch = New Rectangle(Me.ButtonBounds.Left + 3, Me.ButtonBounds.Top + 4, _
                                     Me.ButtonBounds.Width - 6, Me.ButtonBounds.Height - 8)
                    e.Graphics.FillRectangle(brush, swatch)
                Else
                    ' With an icon only a 4 px bar under it is filled; a 23×22 button at the
                    ' origin gives (2,15,19,4).
                    swatch = New Rectangle(Me.ButtonBounds.Left + 2, Me.ButtonBounds.Bottom - 7, _
                                    Me.ButtonBounds.Width - 4, 4)
                    e.Graphics.FillRectangle(brush, swatch)
                End If

                ' Empty and Transparent fill nothing visible, so an outline shows where the swatch
                ' is.
                If colorValue = Color.Empty OrElse colorValue = Color.Transparent Then
                    e.Graphics.DrawRectangle(SystemPens.ButtonShadow, swatch)
                End If
            End Using
        End Sub


        <Category("外观"), DefaultValue(16), Description("单元按钮的显示列数，取值范围 1 - 16")> _
        Public Property DropDownColumns() As Integer
            Get
                Return Me.dropDownColumnCountValue
            End Get
            Set(ByVal value As Integer)
                ' An equal value returns before the range check.
                If Me.dropDownColumnCountValue <> value Then
                    If value < 1 OrElse value > 16 Then
                        Throw New Exception("显示列数取值范围 1 - 16")
                    Else
                        Me.dropDownColumnCountValue = value
                        If Me.DropDown IsNot Nothing Then
                            ' The cast holds because createToolStripDropDown sets the Table layout
                            ' style.
                            Dim myLayoutSetting As TableLayoutSettings = CType(Me.DropDown.LayoutSettings, TableLayoutSettings)
                            myLayoutSetting.ColumnCount = Me.dropDownColumnCountValue
                            Me.Invalidate()
                        End If
                    End If
                End If
            End Set
        End Property

        <Category("行为"), DefaultValue(GetType(Color), "Black"), Description("获得或设置当前选择的颜色")> _
        Public Property Color() As Color
            Get
                Return Me.colorValue
            End Get
            Set(ByVal value As Color)
                If Me.colorValue <> value Then
                    Me.colorValue = value
                    ' Only the button half is repainted, since that is where the swatch is drawn.
                    Me.Invalidate(Me.ButtonBounds)
                    UpdateToolTip()
                    OnColorChanged(New ColorChangedEventArgs(Me.colorValue))
                End If
            End Set
        End Property

        <Category("外观"), DefaultValue(GetType(ColorPickerImages), "None"), Description("颜色提取控件 ToolStripSplitButtonColorPicker 的按钮图像")> _
        Public Property ColorPickerImage() As ColorPickerImages
            Get
                Return Me.colorPickerImageValue
            End Get
            Set(ByVal value As ColorPickerImages)
                If Me.colorPickerImageValue <> value Then
                    Me.colorPickerImageValue = value
                    Me.UpdateColorPickerImage(value)
                End If
            End Set
        End Property

        Protected Overridable Sub OnColorChanged(ByVal e As ColorChangedEventArgs)
            RaiseEvent ColorChanged(e)
        End Sub

        Protected Overridable Sub OnPickedColor(ByVal e As ColorChangedEventArgs)
            RaiseEvent PickedColor(e)
        End Sub

        ''' <summary>
        ''' Custom and any unlisted value fall to Case Else and clear the icon.
        ''' </summary>
        Private Sub UpdateColorPickerImage(ByVal value As ColorPickerImages)
            Select Case value
                Case ColorPickerImages.Font
                    Me.Image = MiniTools.Properties.Resources.RecolorPictureFont
                Case ColorPickerImages.Brush
                    Me.Image = MiniTools.Properties.Resources.RecolorPictureBrush
                Case ColorPickerImages.Line
                    Me.Image = MiniTools.Properties.Resources.RecolorPicturePen
                Case ColorPickerImages.None
                    Me.Image = MiniTools.Properties.Resources.RecolorPictureNone
                Case Else
                    Me.Image = Nothing
            End Select
            Me.Invalidate(Me.ButtonBounds)
            UpdateToolTip()
        End Sub

        Private Sub UpdateToolTip()
            Dim caption As String = ""
            ' Font, Brush and Line overwrite Text with a fixed caption. None and Custom keep
            ' whatever Text already holds, so a caption set in code survives.
            Select Case colorPickerImageValue
                Case ColorPickerImages.None, ColorPickerImages.Custom
                    caption = Me.Text
                Case ColorPickerImages.Font
                    caption = "字体颜色"
                    Me.Text = caption
                Case ColorPickerImages.Brush
                    caption = "填充颜色"
                    Me.Text = caption
                Case ColorPickerImages.Line
                    caption = "线颜色"
                    Me.Text = caption
            End Select
            ' Brush with Red gives "填充颜色(Red)". A color whose Name is "0" shows 自动 in place of a
            ' name.
            Me.ToolTipText = String.Format("{0}({1})", caption, _
                                            IIf(colorValue.Name = "0", "自动", colorValue.Name))
        End Sub

        Private Function createToolStripDropDown() As ToolStripDropDown
            Dim ddCustom As ToolStripDropDown = New ToolStripDropDown()
            ' Swatches are added before the table style is set, and the column count then arranges
            ' them into rows.
            Me.PopulateDropDown(ddCustom)
            ddCustom.LayoutStyle = ToolStripLayoutStyle.Table
            Dim mylayoutSetting As TableLayoutSettings = CType(ddCustom.LayoutSettings, TableLayoutSettings)
            mylayoutSetting.ColumnCount = Me.dropDownColumnCountValue
            Return ddCustom
        End Function

        ''' <summary>
        ''' Returns Nothing, and adds nothing, when there is no drop-down.
        ''' </summary>
        Public Function AddCustomButton(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler) As ToolStripItem
            Dim item As ToolStripItem = Nothing
            If Me.DropDown IsNot Nothing Then
                item = New ToolStripButton(text, image, onClick)
                item.AutoSize = False
                item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                item.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ' Inserting at index 0 places the item above all swatches, and the column span
                ' below makes it fill a whole row.
                Me.DropDown.Items.Insert(0, item)
                Dim mylayoutSetting As TableLayoutSettings = CType(Me.DropDown.LayoutSettings, TableLayoutSettings)
                mylayoutSetting.ColumnCount = Me.dropDownColumnCountValue
                ' Each call adds one auto-sized row style.
                mylayoutSetting.RowStyles.Add(New RowStyle(SizeType.AutoSize))
                mylayoutSetting.SetColumnSpan(item, Me.dropDownColumnCountValue)
            End If
            Return item
        End Function

        Private Sub PopulateDropDown(ByVal dd As ToolStripDropDown)
            ' Color swatches come first and SystemColors swatches after them, in the order
            ' reflection returns the properties.
            Me.PopulateDropDownToolStripItem(dd, GetType(Color))
            Me.PopulateDropDownToolStripItem(dd, GetType(SystemColors))
        End Sub

        Private Sub PopulateDropDownToolStripItem(ByVal dd As ToolStripDropDown, ByVal colorType As Type)
            ' Only properties whose type is Color are kept by the check below; other properties
            ' are skipped.
            Dim colorProperties As PropertyInfo() = colorType.GetProperties()
            For Each colorProperty As PropertyInfo In colorProperties
                Try
                    If colorProperty.PropertyType Is GetType(Color) Then
                        ' The properties read here are shared, so the Color instance passed in is
                        ' ignored. Color.Empty is not a named color and gets no swatch.
                        Dim myColor As Color = CType(colorProperty.GetValue(New Color(), Nothing), Color)
                        If myColor.IsNamedColor Then
                            ' A 12×12 image with a 1 px border sits unscaled inside the 16×16
                            ' item, leaving a margin around it.
                            Dim bmp As Bitmap = New Bitmap(12, 12)
                            Using g As Graphics = Graphics.FromImage(bmp)
                                g.Clear(myColor)
                                g.DrawRectangle(SystemPens.ControlText, 0, 0, bmp.Width - 1, bmp.Height - 1)
                            End Using
                            Dim item As ToolStripItem = New ToolStripButton()
                            item.AutoSize = False
                            item.Size = New Size(16, 16)
                            item.ImageScaling = ToolStripItemImageScaling.None
                            item.Image = bmp
                            item.DisplayStyle = ToolStripItemDisplayStyle.Image
                            ' Only the image is displayed, but Text keeps the property name.
                            item.Text = colorProperty.Name
                            ' Tag is what OnDropDownItemClicked and OnDropDownOpened read to find
                            ' the color.
                            item.Tag = myColor
                            item.Anchor = AnchorStyles.None
                            dd.Items.Add(item)
                        End If
                    End If
                Catch ex As Exception
                    ' A failure while reading one property drops only that swatch; the loop goes
                    ' on with the next property.
                    Console.WriteLine(ex.ToString)
                End Try
            Next colorProperty
        End Sub

    End Class

    ''' <summary>
    ''' Carries the color as it was when the event was raised; nothing can change it afterwards.
    ''' </summary>
    Public Class ColorChangedEventArgs
        Inherits System.EventArgs

        Private colorValue As Color = Color.Empty
        Public Sub New(ByVal value As Color)
            Me.colorValue = value
        End Sub

        Public ReadOnly Property Color() As Color
            Get
                Return Me.colorValue
            End Get
        End Property

    End Class


End Namespace
