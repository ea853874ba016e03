' Shows a drop-down's items in a grid with a fixed number of columns between 1 and 20. Both
' constructors and DropDownColumnCount check that range and pass the count to UpdateLayoutSetting,
' which writes it into the table layout settings.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace Windows.Forms
''' <summary>
''' 二维表格式 ToolStripItem 集合的显示控件 
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ToolStripDropDownTable))> _
<System.ComponentModel.ToolboxItem(True)> _
Public Class ToolStripDropDownTable
    Inherits ToolStripDropDown
    ''' <summary>
    ''' 初始化具有默认显示列数的菜单集合
    ''' </summary>
    Public Sub New()
        ' Defaults to four columns.
        Me.New( 4)
    End Sub

    ''' <summary>
    ''' 初始化并设置显示列数
    ''' </summary>
    ''' <param name="columnCount"></param>
    Public Sub New(ByVal columnCount As Integer)
        ' A count outside 1 to 20 throws before the layout style is changed.
        If columnCount >= 1 AndAlso columnCount <= 20 Then
            ' LayoutSettings is a TableLayoutSettings only while the layout style is Table, so
            ' this assignment must come before UpdateLayoutSetting.
            Me.LayoutStyle = ToolStripLayoutStyle.Table
            Me.dropDownColumnCountValue = columnCount
            UpdateLayoutSetting(Me.dropDownColumnCountValue)
        Else
            Throw New Exception("显示列数值参数 columnCount 无效（正确取值范围： 1 - 20）")
        End If
    End Sub

    ''' <summary>
    ''' 禁用该属性，不允许外部指定布局风格
    ''' </summary>
    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property LayoutStyle() As ToolStripLayoutStyle
        Get
            Return MyBase.LayoutStyle
        End Get
        Set(ByVal value As ToolStripLayoutStyle)
            MyBase.LayoutStyle = value
        End Set
    End Property

    ' 显示列数
    Private dropDownColumnCountValue As Integer = 4
    ''' <summary>
    ''' 指定显示列数，取值范围 1 - 20
    ''' </summary>
    <Category("外观")> _
    <Description("显示列数,取值范围 1 - 20")> _
    <DefaultValue(4)> _
    Public Property DropDownColumnCount() As Integer
        Get
            Return Me.dropDownColumnCountValue
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value returns at once, with no range check and no relayout.
            If Me.dropDownColumnCountValue <> value Then
                If value >= 1 AndAlso value <= 20 Then
                    Me.dropDownColumnCountValue = value
                    UpdateLayoutSetting(value)
                Else
                    Throw New Exception("显示列数值无效（取值范围 1 - 20）")
                End If
            End If
        End Set
    End Property

    Private Sub UpdateLayoutSetting(ByVal columns As Integer)
        ' The cast relies on LayoutStyle still being Table.
        Dim maxTableLayoutSettings As TableLayoutSettings = DirectCast(Me.LayoutSettings, TableLayoutSettings)
        maxTableLayoutSettings.ColumnCount = columns
    End Sub
End Class
End Namespace
