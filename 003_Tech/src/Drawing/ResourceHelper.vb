Imports System
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Text
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace Drawing

    ''' <summary>
    ''' 资源辅助类
    ''' </summary>
    ''' <remarks>
    ''' <h3>编程指南</h3>
    ''' <p>
    '''  资源文件是编程时经常用到的文件，一般包含图片、语言信息、对话框定义等。
    '''  资源的主要作用是实现软件国际化（相同的软件不同语言版本），便于软件升级、维护等。
    ''' </p>
    ''' <p>
    '''  资源的优点很多：代码编译速度提高，运行所需内存降低，部分应用程序可将文字内容
    '''  与执行文件分离，以便于软件升级和国际化等。
    ''' </p>
    ''' <p>
    '''  VB.NET 已经自动支持文件的资源编译，但是动态读取资源的方式我们需要了解一下，比如在 ToolBar 中的按钮，每个按钮都需要使用一张图片，
    '''  动态读取资源很有用，假设我们在 bin 目录下建立资源文件夹 img（并且有相应的图片），按照此例操作。
    ''' </p>
    ''' </remarks>
    '''
    ''' <example><h3>通过资源文件设置图标、图片、字符串。</h3>
    ''' <code lang="vb">
    ''' Dim path As String = Application.StartupPath + "\img\"
    '''
    ''' Me.Icon = New Icon(path + "application.ico")
    '''
    ''' Me.LabelIcon.Image = New Bitmap(path + "help16.png")
    '''
    ''' Me.TextBoxDescription.Text = "描述：" + vbCrLf + "啊  啊  啊  啊  啊  啊  啊  啊  啊" + vbCrLf + "啊  啊  啊  啊  啊  啊  啊  啊  啊"
    ''' </code>
    ''' </example>
    '''
    ''' <example><h3>通过编译资源文件设置图标、图片、字符串。</h3>
    ''' <code lang="vb">
    ''' 'Dim path As String = Application.StartupPath + "\img\"
    '''
    ''' 'Me.Icon = New Icon(path + "application.ico")
    ''' Me.Icon = ResourceHelper.LoadIcon(Me.GetType(), "My_Tools.icon.ico")
    '''
    ''' 'Me.LabelIcon.Image = New Bitmap(path + "help16.png")
    ''' Me.LabelIcon.Image = ResourceHelper.LoadBitmapStrip(Me.GetType(), "My_Tools.icon.help16.png", New Size(16, 16))
    '''
    ''' 'Me.TextBoxDescription.Text = "描述：" + vbCrLf + "啊  啊  啊  啊  啊  啊  啊  啊  啊" + vbCrLf + "啊  啊  啊  啊  啊  啊  啊  啊  啊"
    ''' Me.TextBoxDescription.Text = ResourceHelper.GetString("String", "MessageShow")
    ''' </code>
    ''' </example>
    Public Class ResourceHelper

	    ''' <summary>
	    ''' 从编译文件中读取资源
	    ''' </summary>
	    ''' <returns>返回资源文件对象</returns>
	    ''' <param name="cursorName">要查找的对象名</param>
	    ''' <remarks>
	    ''' <para>这个方法将返回嵌入在 Windows 可执行文件内的鼠标图片</para>
	    ''' </remarks>
	    Public Shared Function LoadCursor(ByVal assemblyType As Type, ByVal cursorName As String) As Cursor

		    ' Returns Nothing when the assembly or the manifest resource is not found. The name is
		    ' the full, case-sensitive manifest name, such as the one in the class example.
		    Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

		    If assembly Is Nothing Then
			    Return Nothing
		    End If

		    Dim resourceStream As Stream = assembly.GetManifestResourceStream(cursorName)

		    If Nothing Is resourceStream Then
			    Return Nothing
		    End If

		    ' The stream is handed to the Cursor and is not closed here.
		    Return New Cursor(resourceStream)

	    End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="iconName">要查询的对象名</param>
		''' <remarks>
		''' <para>该方法通过名称来加载图片（图标）</para>
		''' <para>程序将在清单中查找通过名称所指定的 Icon 类型内嵌的资源</para>
		''' </remarks>
		''' 
		''' <example><h3>通过编译资源文件设置图标。</h3>
		''' <code lang="vb">
		''' 'Dim path As String = Application.StartupPath + "\img\"
		''' 'Me.Icon = New Icon(path + "application.ico")
		''' Me.Icon = ResourceHelper.LoadIcon(Me.GetType(), "My_Tools.icon.ico")
		''' </code>
		''' </example>
		Public Shared Function LoadIcon(ByVal assemblyType As Type, ByVal iconName As String) As Icon

			' Same lookup rules as LoadCursor: a missing resource gives Nothing, not an exception.
			Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

			If assembly Is Nothing Then
				Return Nothing
			End If

			Dim resourceStream As Stream = assembly.GetManifestResourceStream(iconName)

			If Nothing Is resourceStream Then
				Return Nothing
			End If

			Return New Icon(resourceStream)

		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="iconName">要查询的对象名</param>
		''' <param name="iconSize">重新设置图标的大小</param>
		''' <remarks>
		''' <para>该方法通过名称来加载图片（图标）</para>
		''' <para>程序将在清单中查找通过名称所指定的 Icon 类型内嵌的资源</para>
		''' </remarks>
		''' 
		''' <example><h3>通过编译资源文件设置图标。</h3>
		''' <code lang="vb">
		''' 'Dim path As String = Application.StartupPath + "\img\"
		''' 'Me.Icon = New Icon(path + "application.ico")
		''' Me.Icon = ResourceHelper.LoadIcon(Me.GetType(), "My_Tools.icon.ico")
		''' </code>
		''' </example>
		Public Shared Function LoadIcon(ByVal assemblyType As Type, ByVal iconName As String, ByVal iconSize As Size) As Icon

			Dim icon_ As Icon = LoadIcon(assemblyType, iconName)

			If icon_ IsNot Nothing Then
				' The Icon constructor picks the image inside the icon that is closest to
				' iconSize.
				Return New Icon(icon_, iconSize)
			End If

			Return Nothing

		End Function

	    ''' <summary>
	    ''' 从编译文件中读取资源
	    ''' </summary>
	    ''' <param name="resourceHolder">资源处理器的名称，它包含了所需的资源</param>
	    ''' <param name="imageName">要查询的对象名</param>
	    ''' <returns>返回资源文件对象</returns>
	    Public Shared Function LoadBitmap(ByVal assemblyType As Type, ByVal resourceHolder As String, ByVal imageName As String) As Bitmap
		    ' resourceHolder is the base name of a .resources set in that assembly, not a manifest
		    ' file name. GetObject throws MissingManifestResourceException when that set cannot be
		    ' found.
		    Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

		    If assembly Is Nothing Then
			    Return Nothing
		    End If

		    Dim resourceMgr As New ResourceManager(resourceHolder, assembly)

		    If resourceMgr Is Nothing Then
			    Return Nothing
		    End If

		    ' A missing entry and an entry that is not a Bitmap both give Nothing.
		    Return TryCast(resourceMgr.GetObject(imageName), Bitmap)
	    End Function

        ''' <summary>
        ''' 从编译文件中读取资源
        ''' </summary>
        ''' <returns>返回资源文件对象</returns>
        ''' <param name="imageName">要查询的对象名</param>
        ''' <remarks>
        ''' <para>该方法通过图片的位置来加载图片（图标）</para>
        ''' </remarks>
        Public Shared Function LoadBitmap(ByVal assemblyType As Type, ByVal imageName As String) As Bitmap
            ' Loads without transparency. The point (0, 0) is ignored when makeTransparent is
            ' False.
            Return LoadBitmap(assemblyType, imageName, False, New Point(0, 0))
        End Function

        ''' <summary>
        ''' 从编译文件中读取资源
        ''' </summary>
        ''' <param name="imageName">要查询的对象名</param>
        ''' <returns>返回资源文件对象</returns>
        ''' <param name="transparentPixel">定义背景色的坐标，这样我们就可以仅仅处理图片而不需要考虑图片背景色的处理</param>
        ''' <remarks>
        ''' <para>该方法通过图片的位置来加载图片（图标）</para>
        ''' </remarks>
        Public Shared Function LoadBitmap(ByVal assemblyType As Type, ByVal imageName As String, ByVal transparentPixel As Point) As Bitmap
            ' The colour of the pixel at transparentPixel is the one made transparent.
            Return LoadBitmap(assemblyType, imageName, True, transparentPixel)
        End Function

        ''' <summary>
        ''' 从编译文件中读取资源
        ''' </summary>
        ''' <returns>返回资源文件对象</returns>
		''' <param name="imageName">要查询的对象名</param>
        ''' <param name="makeTransparent">是否删除背景色</param>
        ''' <param name="transparentPixel">定义背景色的坐标，这样我们就可以仅仅处理图片而不需要考虑图片背景色的处理</param>
        Protected Shared Function LoadBitmap(ByVal assemblyType As Type, ByVal imageName As String, ByVal makeTransparent As Boolean, ByVal transparentPixel As Point) As Bitmap
            ' imageName is a manifest resource name, unlike in the overload that takes
            ' resourceHolder.
            Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

            If assembly Is Nothing Then
                Return Nothing
            End If

            Dim resourceStream As Stream = assembly.GetManifestResourceStream(imageName)

            If Nothing Is resourceStream Then
                Return Nothing
            End If

            Dim bitmap As Bitmap = Nothing
            ' The stream stays open because GDI+ reads a Bitmap's stream for the bitmap's whole
            ' lifetime.
            bitmap = New Bitmap(resourceStream)

            If makeTransparent Then
                ' transparentPixel must lie inside the image, or GetPixel throws
                ' ArgumentOutOfRangeException. Every pixel of that colour becomes transparent, not
                ' only the background area.
                Dim transparentColor As Color = bitmap.GetPixel(transparentPixel.X, transparentPixel.Y)
                bitmap.MakeTransparent(transparentColor)
            End If

            Return bitmap
        End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="imageName">要查询的对象名</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <remarks>
		''' </remarks>
		''' 
		''' <example><h3>通过编译资源文件设置图片。</h3>
		''' <code lang="vb">
		''' 'Dim path As String = Application.StartupPath + "\img\"
		''' 'Me.Icon = New Icon(path + "application.ico")
		''' Me.LabelIcon.Image = ResourceHelper.LoadBitmapStrip(Me.GetType(), "My_Tools.icon.help16.png", New Size(16, 16))
		''' </code>
		''' </example>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal imageName As String, ByVal imageSize As Size) As ImageList
			' Uses the colour of the top-left pixel as the transparent colour.
			Return LoadBitmapStrip(assemblyType, imageName, imageSize, New Point(0, 0))
		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="transparentPixel">定义背景色的坐标，这样我们可以仅仅处理图片而不需要考虑图片背景颜色的处理</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <param name="imageName">要查询的对象名</param>
		''' <remarks>
		''' </remarks>
		''' 
		''' <example><h3>通过编译资源文件批量设置图片。</h3>
		''' <code lang="vb">
		''' 'Dim path As String = Application.StartupPath + "\img\"
		''' 'Me.Icon = New Icon(path + "application.ico")
		''' Dim List As  ImageList = ResourceHelper.LoadBitmapStrip(Me.GetType(), "My_Tools.icon.Add.bmp",  New Size(16, 16), New Point(0,0))
		''' Me.LabelIcon.Image = List.Images(0)
		''' </code>
		''' </example>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal imageName As String, ByVal imageSize As Size, ByVal transparentPixel As Point) As ImageList
			' Returns Nothing when the assembly or resource is not found. Otherwise the result
			' holds one ImageList entry for each imageSize-wide slice.
			Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

			If assembly Is Nothing Then
				Return Nothing
			End If

			Dim resourceStream As Stream = assembly.GetManifestResourceStream(imageName)

			If Nothing Is resourceStream Then
				Return Nothing
			End If

			Dim imageList As ImageList = New ImageList()
			imageList.ImageSize = imageSize

			Dim pics As Bitmap = New Bitmap(resourceStream)
			If pics IsNot Nothing Then
				Return BitmapStrip(pics, imageSize, transparentPixel)
			End If

			Return Nothing
		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="transparentColor">定义背景色</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <param name="imageName">要查询的对象名</param>
		''' <remarks></remarks>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal imageName As String, ByVal imageSize As Size, ByVal transparentColor As Color) As ImageList
			Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

			If assembly Is Nothing Then
				Return Nothing
			End If

			Dim resourceStream As Stream = assembly.GetManifestResourceStream(imageName)

			If Nothing Is resourceStream Then
				Return Nothing
			End If

			Dim imageList As ImageList = New ImageList()
			imageList.ImageSize = imageSize

			Dim pics As Bitmap = New Bitmap(resourceStream)
			If pics IsNot Nothing Then
				Return BitmapStrip(pics, imageSize, transparentColor)
			End If

			Return Nothing
		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="resourceHolder">资源处理器的名称，它包含了所需的资源</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <param name="imageName">要查询的对象名</param>
		''' <remarks></remarks>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal resourceHolder As String, ByVal imageName As String, ByVal imageSize As Size) As ImageList
			' Uses the top-left pixel of the strip as the transparent colour.
			Return LoadBitmapStrip(assemblyType, resourceHolder, imageName, imageSize, New Point(0, 0))
		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="resourceHolder">资源处理器的名称，它包含了所需的资源</param>
		''' <param name="transparentPixel">定义背景色的坐标，这样我们可以仅仅处理图片而不需要考虑图片背景颜色的处理</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <param name="imageName">要查询的对象名</param>
		''' <remarks></remarks>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal resourceHolder As String, ByVal imageName As String, ByVal imageSize As Size, ByVal transparentPixel As Point) As ImageList
			Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

			If assembly Is Nothing Then
				Return Nothing
			End If

			Dim resourceMgr As ResourceManager = New ResourceManager(resourceHolder, assembly)

			If resourceMgr Is Nothing Then
				Return Nothing
			End If

			' DirectCast throws InvalidCastException if the entry exists but is not a Bitmap,
			' whereas the single-image LoadBitmap returns Nothing in that case.
			Dim pics As Bitmap = DirectCast(resourceMgr.GetObject(imageName), Bitmap)

			If pics IsNot Nothing Then
				Return BitmapStrip(pics, imageSize, transparentPixel)
			End If

			Return Nothing
		End Function

		''' <summary>
		''' 从编译文件中读取资源
		''' </summary>
		''' <returns>返回资源文件对象</returns>
		''' <param name="resourceHolder">资源处理器的名称，它包含了所需的资源</param>
		''' <param name="transparentColor">定义背景色</param>
		''' <param name="imageSize">重新设置图标的大小</param>
		''' <param name="imageName">要查询的对象名</param>
		Public Shared Function LoadBitmapStrip(ByVal assemblyType As Type, ByVal resourceHolder As String, ByVal imageName As String, ByVal imageSize As Size, ByVal transparentColor As Color) As ImageList
			Dim assembly As Assembly = Assembly.GetAssembly(assemblyType)

			If assembly Is Nothing Then
				Return Nothing
			End If

			Dim resourceMgr As ResourceManager = New ResourceManager(resourceHolder, assembly)

			If resourceMgr Is Nothing Then
				Return Nothing
			End If

			Dim pics As Bitmap = DirectCast(resourceMgr.GetObject(imageName), Bitmap)

			If pics IsNot Nothing Then
				Return BitmapStrip(pics, imageSize, transparentColor)
			End If

			Return Nothing
		End Function

		''' <summary>
		''' 将位图转换为位图条
		''' </summary>
		''' <param name="imageSize">重新设置位图的大小</param>
		''' <param name="pics">从程序集中获取的位图</param>
		''' <param name="color">定义背景色</param>
		''' <returns>返回一个位图条</returns>
		Protected Friend Shared Function BitmapStrip(ByVal pics As Bitmap, ByVal imageSize As Size, ByVal color As Color) As ImageList

			' ImageSize is set before AddStrip because AddStrip slices the strip by ImageSize. A
			' 64 × 16 strip with a 16 × 16 size gives four images. AddStrip throws
			' ArgumentException when the strip width is not a multiple of ImageSize.Width or the
			' heights differ.
			Dim imageList As ImageList = New ImageList()
			imageList.ImageSize = imageSize

			' This changes pics in place, so the caller's bitmap also loses that colour.
			pics.MakeTransparent(color)
			imageList.Images.AddStrip(pics)

			Return imageList
		End Function

		''' <summary>
		''' 将位图转换为位图条
		''' </summary>
		''' <param name="pics">从程序集中获取的位图</param>
		''' <param name="imageSize">重新设置位图的大小</param>
		''' <param name="pixel">定义背景色的坐标，这样我们可以仅仅处理图片而不需要考虑图片背景颜色的处理</param>
		''' <returns>返回一个位图条</returns>
		Protected Friend Shared Function BitmapStrip(ByVal pics As Bitmap, ByVal imageSize As Size, ByVal pixel As Point) As ImageList

			Dim imageList As ImageList = New ImageList()
			imageList.ImageSize = imageSize

			' pixel must lie inside pics, or GetPixel throws ArgumentOutOfRangeException.
			pics.MakeTransparent(pics.GetPixel(pixel.X, pixel.Y))
			imageList.Images.AddStrip(pics)

			Return imageList
		End Function

		''' <summary>
		''' 从 XML 文件中读取数据
		''' </summary>
		''' <param name="xmlFileName">xmlFileName XML文件名称</param>
		''' <param name="imageName">图片名称</param>
		''' <returns>读取图片成功时，返回一个 Bitmap 对象</returns>
		''' <remarks></remarks>
		Public Shared Function GetBitmapFromXml(ByVal xmlFileName As String, ByVal imageName As String) As Bitmap

			' The root element must be named imageName and hold the data fragment as text, because
			' ReadElementString reads only a text-only element. Errors are written to the console
			' and give Nothing.
			Dim xmlReader As XmlTextReader = Nothing

			Try

				'
				' 传入 XML 文件名，加载 XML
				'
				xmlReader = New XmlTextReader(xmlFileName)
				xmlReader.DtdProcessing = DtdProcessing.Ignore
				xmlReader.WhitespaceHandling = WhitespaceHandling.None
				' Skips the declaration and lands on the root element, where ReadElementString
				' starts.
				xmlReader.MoveToContent()

				Return GetBitmapFromXml(xmlReader, imageName)

			Catch ex As Exception
				Console.WriteLine(ex.ToString())
				Return Nothing
			Finally
				' This runs after the Return above, so the file is closed on every path.
				If xmlReader IsNot Nothing Then
					xmlReader.Close()
				End If
			End Try

		End Function

		''' <summary>
		''' 从 XmlTextReader 中读取数据
		''' </summary>
		''' <param name="xmlReader">包含要读取文本对象的 XmlTextReader</param>
		''' <param name="imageName">要读取图片的名称</param>
		''' <returns>读取图片成功时，返回一个 Bitmap 对象</returns>
		Public Shared Function GetBitmapFromXml(ByVal xmlReader As XmlTextReader, ByVal imageName As String) As Bitmap
			' An empty name is rejected as well as Nothing, both with ArgumentNullException.
			If imageName Is Nothing OrElse imageName.Length = 0 Then
				Throw (New ArgumentNullException("imageName", "imageName 为 null 或 imageName 的长度为 0．"))
			End If

			' The reader must sit on an element of this name with text-only content. That text is
			' then parsed as a separate fragment.
			Dim fragment As String = xmlReader.ReadElementString(imageName)
			Return GetBitmapFromXml(fragment)
		End Function

		''' <summary>
		''' 从 XML 字符串中读取数据
		''' </summary>
		''' <param name="xmlFragment">包含要读取文本对象的 XML 字符串</param>
		''' <returns>读取图片成功时，返回一个 Bitmap 对象</returns>
		Public Shared Function GetBitmapFromXml(ByVal xmlFragment As String) As Bitmap

			' Expects a fragment shaped like the output of WriteImageToXml: a data element with a
			' length attribute, followed by a value element holding base64. Errors are shown in a
			' message box and give Nothing.
			Dim xmlReader As XmlTextReader = Nothing
			Dim bitmap As Bitmap = Nothing

			Try
				' 定义一个字节数组
				Dim arData() As Byte = Nothing

				' 记录字节个数
				Dim nbytes As Integer = 0

				' 利用 XmlParser 分析类分析文档片段
				Dim nt As NameTable = New NameTable()
				Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(nt)
				Dim context As XmlParserContext = New XmlParserContext(Nothing, nsmgr, Nothing, XmlSpace.None)

				' 创建 XmlTextReader 对象分析文档的内容
				xmlReader = New XmlTextReader(xmlFragment, XmlNodeType.Element, context)

				Dim length As Integer = 0
				While xmlReader.Read()
					'
					' 读取 data 元素
					'
					If xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "data" Then
						' A missing length attribute converts to 0, which leaves the next value
						' unread.
						length = Convert.ToInt32(xmlReader.GetAttribute("length"))
					ElseIf xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "value" Then
						' length must be the decoded byte count, because a smaller number cuts the
						' image data short. Without a preceding data element, length is 0, the
						' array is empty, nothing is read and the loop goes on.
						arData = New Byte(length - 1) {}
						nbytes = xmlReader.ReadBase64(arData, 0, length)

						If nbytes > 0 Then
							Dim ms As MemoryStream = New MemoryStream(arData)
							' The MemoryStream is kept open for the same reason as the stream of
							' an embedded bitmap. True applies embedded colour correction.
							bitmap = New Bitmap(ms, True)

							' Only the first value element that yields bytes is used.
							Exit While
						End If
					End If
				End While

				Return bitmap

			Catch ex As Exception
				If bitmap IsNot Nothing Then
					bitmap.Dispose()
				End If
				MessageBox.Show(ex.ToString(), "分析位图对象错误", MessageBoxButtons.OK, MessageBoxIcon.Error)

				Return Nothing
			Finally
				If xmlReader IsNot Nothing Then
					xmlReader.Close()
				End If
			End Try

		End Function

		''' <summary>
		''' 从 XML 字符串中读取数据
		''' </summary>
		''' <param name="xmlFragment">包含要读取文本对象的 XML 字符串</param>
		''' <returns>读取图片成功时，返回一个 Icon 对象</returns>
		Public Shared Function GetIconFromXml(ByVal xmlFragment As String) As Icon

			' Same format and error handling as GetBitmapFromXml, but the value holds .ico bytes
			' such as those written by WriteIconToXml.
			Dim xmlReader As XmlTextReader = Nothing
			Dim icon As Icon = Nothing

			Try
				' 定义一个字节数组
				Dim arData() As Byte = Nothing

				' 记录字节个数
				Dim nbytes As Integer = 0

				' 利用 XmlParser 分析类分析文档片段
				Dim nt As NameTable = New NameTable()
				Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(nt)
				Dim context As XmlParserContext = New XmlParserContext(Nothing, nsmgr, Nothing, XmlSpace.None)

				' 创建 XmlTextReader 对象分析文档的内容
				xmlReader = New XmlTextReader(xmlFragment, XmlNodeType.Element, context)

				Dim length As Integer = 0
				While xmlReader.Read()
					'
					' 读取 data 元素
					'
					If xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "data" Then
						length = Convert.ToInt32(xmlReader.GetAttribute("length"))
					ElseIf xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "value" Then
						arData = New Byte(length - 1) {}
						nbytes = xmlReader.ReadBase64(arData, 0, length)

						If nbytes > 0 Then
							Dim ms As MemoryStream = New MemoryStream(arData)
							icon = New Icon(ms)

							Exit While
						End If
					End If
				End While

				Return icon

			Catch ex As Exception
				If icon IsNot Nothing Then
					icon.Dispose()
				End If
				MessageBox.Show(ex.ToString(), "分析位图对象错误", MessageBoxButtons.OK, MessageBoxIcon.Error)

				Return Nothing
			Finally
				If xmlReader IsNot Nothing Then
					xmlReader.Close()
				End If
			End Try

		End Function

		Public Shared Function GetimageListFromXmlFile(ByVal xmlFileName As String, ByVal xmlElement As String) As ImageList
			' xmlElement names a text-only element whose text is the fragment, as for
			' GetBitmapFromXml.
			Using xmlReader As XmlTextReader = New XmlTextReader(xmlFileName)
				xmlReader.DtdProcessing = DtdProcessing.Ignore

				Dim imageList As ImageList = GetImageListFromXml(xmlReader, xmlElement)

				xmlReader.Close()

				Return imageList
			End Using
		End Function

		Public Shared Function GetImageListFromXml(ByVal xmlReader As XmlTextReader, ByVal xmlElement As String) As ImageList
			Dim fragment As String = xmlReader.ReadElementString(xmlElement)
			Return GetImageListFromXml(fragment)
		End Function

		''' <summary>
		''' Each data and value pair adds one image, in document order. Returns Nothing when no
		''' image is read.
		''' </summary>
		Public Shared Function GetImageListFromXml(ByVal xmlFragment As String) As ImageList
			Dim xmlReader As XmlTextReader = Nothing
			Dim imageList As ImageList = Nothing

			Try

				Dim names As NameTable = New NameTable()
				Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(names)
				Dim context As XmlParserContext = New XmlParserContext(Nothing, nsmgr, Nothing, XmlSpace.None)

				xmlReader = New XmlTextReader(xmlFragment, XmlNodeType.Element, context)

				Dim length As Integer = 0
				While xmlReader.Read()

					If xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "data" Then
						length = Convert.ToInt32(xmlReader.GetAttribute("length"))
					ElseIf xmlReader.NodeType = XmlNodeType.Element AndAlso xmlReader.Name = "value" Then
						' length carries over from the most recent data element.
						Dim encodeData() As Byte = New Byte(length - 1) {}
						Dim nbytes As Integer = xmlReader.ReadBase64(encodeData, 0, length)

						If nbytes > 0 Then
							Dim ms As MemoryStream = New MemoryStream(encodeData)
							Dim bitmap As Bitmap = New Bitmap(ms, True)

							' The first image sets ImageSize, and the ImageList scales later
							' images of other sizes to it.
							If imageList Is Nothing Then
								imageList = New ImageList()
								imageList.ImageSize = bitmap.Size
							End If

							imageList.Images.Add(bitmap)
						End If
					End If
				End While

				Return imageList
			Catch ex As Exception
				MessageBox.Show(ex.ToString(), "分析 XML 数据错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return Nothing
			Finally
				If xmlReader IsNot Nothing Then
					xmlReader.Close()
				End If
			End Try

		End Function

		''' <summary>
		''' 写入一个图像到 XML 文件中
		''' </summary>
		''' <param name="xmlWriter">XmlWriter 对象。</param>
		''' <param name="image">要写入的 Image 对象。</param>
		''' <example><h3>写入一个图像到 XML 文件中。</h3>
		''' <code lang="VB">
		''' Dim bm As Image = ResourceHelper.LoadBitmap(Me.GetType(), "My_Tools.icon.add.png").Bitmap
		'''
		''' Dim xmlSetting As New Xml.XmlWriterSettings
		''' Dim xmlText As New XmlTextWriter("ImageConfig.xml", Encoding.UTF8)
		''' xmlSetting.Indent = True
		''' Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(xmlText, xmlSetting)
		'''
		''' ResourceHelper.WriteImageToXml(xmlWriter, bm)
		'''
		''' xmlWriter.Close()
		''' </code>
		''' </example>
		Public Shared Function WriteImageToXml(ByVal xmlWriter As XmlWriter, ByVal image As Image) As Boolean
			' Writes the image with an empty name attribute.
			Return WriteImageToXml(xmlWriter, image, Nothing)
		End Function

		''' <summary>
		''' 写入一个图像到 XML 文件中
		''' </summary>
		''' <param name="xmlWriter">XmlWriter 对象。</param>
		''' <param name="image">要写入的 Image 对象。</param>
		''' <param name="imageName">要写入的图片的 Name</param>
		Public Shared Function WriteImageToXml(ByVal xmlWriter As XmlWriter, ByVal image As Image, ByVal imageName As String) As Boolean

			If xmlWriter Is Nothing Then
				Throw (New ArgumentNullException("xmlWriter", "xmlWriter 对象不能为 null．"))
			End If

			If image Is Nothing Then
				Throw (New ArgumentNullException("image", "image 对象不能为 null．"))
			End If

			'
			' 写入位图到 MemoryStream
			'
			Dim ms As MemoryStream = Nothing

			Try

				ms = New MemoryStream()
				' The image is always stored as PNG, whatever its source format, and the readers
				' decode it with the Bitmap constructor.
				image.Save(ms, ImageFormat.Png)

				' An image that saves to zero bytes writes nothing but still returns True.
				If ms.Length > 0 Then

					xmlWriter.WriteStartElement("data")
					If imageName IsNot Nothing AndAlso imageName.Length > 0 Then
						'
						' 添加属性名，如果存在属性前缀，则移除
						'
						If imageName.IndexOf("&") <> -1 Then
							' Every "&" is dropped, so "&Open" is stored as "Open".
							imageName = imageName.Replace("&", "")
						End If
						xmlWriter.WriteAttributeString("name", imageName)
					Else
						xmlWriter.WriteAttributeString("name", "")
					End If
					' length is the raw byte count before base64 encoding. Readers size their
					' buffer from it, so it must match the bytes written below.
					xmlWriter.WriteAttributeString("length", ms.Length.ToString())
					' GetBitmapFromXml, GetIconFromXml and GetImageListFromXml read only length
					' and value; type and mimetype are not read back.
					xmlWriter.WriteAttributeString("type", image.[GetType]().ToString())
					xmlWriter.WriteAttributeString("mimetype", "application/x-microsoft.net.object.bytearray.base64")
					xmlWriter.WriteStartElement("value")
					' GetBuffer can be longer than the data, so only ms.Length bytes are encoded.
					xmlWriter.WriteBase64(ms.GetBuffer(), 0, CInt(ms.Length))
					xmlWriter.WriteFullEndElement()
					xmlWriter.WriteFullEndElement()
					xmlWriter.Flush()
				End If

				ms.Close()
				' Clearing ms here lets the Finally block skip a second Close on success.
				ms = Nothing

				Return True

			Catch ex As Exception
				MessageBox.Show(ex.ToString(), "写入图标信息错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False
			Finally
				If ms IsNot Nothing Then
					ms.Close()
					ms = Nothing
				End If
			End Try

		End Function

		''' <summary>
		''' 写入一个 ImageList 到 XML 文件中
		''' </summary>
		''' <param name="xmlWriter">XmlWriter 对象。</param>
		''' <param name="imageList">要写入的 ImageList 对象。</param>
		''' <example><h3>写入一个 ImageList 到 XML 文件中。</h3>
		''' <code lang="VB">
		''' Dim img16list As ImageList = ResourceHelper.LoadBitmapStrip(Me.GetType(), "My_Tools.icon.Add.bmp",  New Size(16, 16), New Point(0,0))
		'''
		''' Dim xmlSetting As New Xml.XmlWriterSettings
		''' Dim xmlText As New XmlTextWriter("ImageConfig.xml", Encoding.UTF8)
		''' xmlSetting.Indent = True
		''' Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(xmlText, xmlSetting)
		'''
		''' ResourceHelper.WriteImageListToXml(xmlWriter, img16list)
		'''
		''' xmlWriter.Close()
		''' </code>
		''' </example>
		Public Shared Sub WriteImageListToXml(ByVal xmlWriter As XmlTextWriter, ByVal imageList As ImageList)
			If xmlWriter Is Nothing Then
				Throw (New ArgumentNullException("xmlWriter", "xmlWriter 对象不能为 null．"))
			End If

			If imageList Is Nothing Then
				Throw (New ArgumentNullException("ImageList", "ImageList 对象不能为 null．"))
			End If


			' Each image becomes its own data element with an empty name and no wrapper element.
			' GetImageListFromXml reads such a run back in order.
			For Each image_ As Image In imageList.Images
				WriteImageToXml(xmlWriter, image_, "")
			Next
		End Sub

		''' <summary>
		''' 写入一个图标到 XML 文件中
		''' </summary>
		''' <param name="xmlWriter">XmlWriter 对象。</param>
		''' <param name="icon">要写入的 Icon 对象。</param>
		''' <param name="imageName">要写入的图标的 Name</param>
		Public Shared Function WriteIconToXml(ByVal xmlWriter As XmlWriter, ByVal icon As Icon, ByVal imageName As String) As Boolean

			If xmlWriter Is Nothing Then
				Throw (New ArgumentNullException("xmlWriter", "xmlWriter 对象不能为 null．"))
			End If

			If icon Is Nothing Then
				Throw (New ArgumentNullException("icon", "icon 对象不能为 null．"))
			End If

			'
			' 写入 icon 到 MemoryStream
			'
			Dim ms As MemoryStream = Nothing

			Try

				ms = New MemoryStream()
				' Icon.Save writes .ico bytes, which GetIconFromXml reads back with the Icon
				' constructor.
				icon.Save(ms)

				If ms.Length > 0 Then

					xmlWriter.WriteStartElement("data")
					If imageName IsNot Nothing Then
						'
						' 添加属性名，如果存在属性前缀，则移除
						'
						If imageName.IndexOf("&") <> -1 Then
							' Every "&" is removed here too, as in WriteImageToXml.
							imageName = imageName.Replace("&", "")
						End If
						xmlWriter.WriteAttributeString("name", imageName)
					Else
						xmlWriter.WriteAttributeString("name", "")
					End If
					xmlWriter.WriteAttributeString("length", ms.Length.ToString())
					xmlWriter.WriteAttributeString("type", icon.[GetType]().ToString())
					xmlWriter.WriteAttributeString("mimetype", "application/x-microsoft.net.object.bytearray.base64")
					xmlWriter.WriteStartElement("value")
					xmlWriter.WriteBase64(ms.GetBuffer(), 0, CInt(ms.Length))
					xmlWriter.WriteFullEndElement()
					xmlWriter.WriteFullEndElement()
					xmlWriter.Flush()
				End If

				ms.Close()
				ms = Nothing

				Return True
			Catch ex As Exception
				MessageBox.Show(ex.ToString(), "写入图标信息错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False
			Finally
				If ms IsNot Nothing Then
					ms.Close()
					ms = Nothing
				End If
			End Try

		End Function

	End Class

End Namespace
