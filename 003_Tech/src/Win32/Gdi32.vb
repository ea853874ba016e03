Imports System.Runtime.InteropServices
Namespace Win32
''' <summary>
''' These are thin Shared entry points into gdi32.dll; nothing here manages handle lifetime. Handles
''' from CreateCompatibleBitmap, CreateSolidBrush, CreateBrushIndirect and CreateRectRgnIndirect
''' must be released with DeleteObject, and a DC from CreateCompatibleDC with DeleteDC. An object
''' must not be deleted while it is selected into a DC, so select the previous object that
''' SelectObject returned back in first. An HDC taken from Graphics.GetHdc must be given back with
''' ReleaseHdc before that Graphics is used again. GetPixel returns a COLORREF laid out as
''' 0x00BBGGRR, which is not the ARGB order of Color.ToArgb.
''' </summary>
Public Class Gdi32

    ''' <summary>
    ''' StretchBlt copies the source rectangle into the destination rectangle and scales it when the
    ''' sizes differ. A negative width or height mirrors the image. How rows and columns are merged
    ''' when shrinking depends on the mode set with SetStretchBltMode on the destination DC. It
    ''' returns False on failure.
    ''' </summary>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function StretchBlt(ByVal hDCDest As IntPtr, ByVal XOriginDest As Integer, ByVal YOriginDest As Integer, ByVal WidthDest As Integer, ByVal HeightDest As Integer, ByVal hDCSrc As IntPtr, ByVal XOriginScr As Integer, ByVal YOriginSrc As Integer, ByVal WidthScr As Integer, ByVal HeightScr As Integer, ByVal Rop As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' GDI函数-位块传输
    ''' </summary>
    ''' <param name="hDCDest">目的设备Hdc</param>
    ''' <param name="XOriginDest">目的矩形左上角x坐标</param>
    ''' <param name="YOriginDest">目的矩形左上角y坐标</param>
    ''' <param name="WidthDest">目的矩形宽</param>
    ''' <param name="HeightDest">目的矩形高</param>
    ''' <param name="hDCSrc">源设备Hdc</param>
    ''' <param name="XOriginScr">源矩形左上角x坐标</param>
    ''' <param name="YOriginSrc">源矩形左上角y坐标</param>
    ''' <param name="Rop">光栅操作码</param>
    ''' <returns>操作是否成功</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function BitBlt(ByVal hDCDest As IntPtr, ByVal XOriginDest As Integer, ByVal YOriginDest As Integer, ByVal WidthDest As Integer, ByVal HeightDest As Integer, ByVal hDCSrc As IntPtr, ByVal XOriginScr As Integer, ByVal YOriginSrc As Integer, ByVal Rop As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' GDI函数-创建兼容位图
    ''' </summary>
    ''' <param name="hDC">父DC,通常为this.CreateGraphics.GetHdc</param>
    ''' <param name="Width">位图宽</param>
    ''' <param name="Heigth">位图高</param>
    ''' <returns>兼容位图句柄</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    public shared function CreateCompatibleBitmap( ByVal hDC As IntPtr ,ByVal Width As Integer ,ByVal Heigth As Integer) As IntPtr
    End function
    ''' <summary>
    ''' GDI函数-创建兼容DC
    ''' </summary>
    ''' <param name="hDC">父DC,通常为this.CreateGraphics.GetHdc</param>
    ''' <returns>兼容DC句柄</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' GDI函数-创建画笔刷句柄
    ''' </summary>
    ''' <param name="brush">Windows.LOGBRUSH结构</param>
    ''' <returns>画笔刷句柄</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CreateBrushIndirect(ByRef brush As LOGBRUSH) As IntPtr
    End Function

    ''' <summary>
    ''' GDI函数-创建一个实体画刷
    ''' </summary>
    ''' <param name="crColor">颜色值</param>
    ''' <returns>画笔刷句柄</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CreateSolidBrush(ByVal crColor As UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' GDI函数-组合合并两个现成的区域
    ''' </summary>
    ''' <param name="dest">合并后的目的区域句柄</param>
    ''' <param name="src1">合并的源区域把柄</param>
    ''' <param name="src2">合并的源区域把柄</param>
    ''' <param name="flags">区域合并模式方式</param>
    ''' <returns>返回值表明区域的特征</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CombineRgn(ByVal dest As IntPtr, ByVal src1 As IntPtr, ByVal src2 As IntPtr, ByVal flags As Int32) As Int32
    End Function

    ''' <summary>
    ''' GDI函数-创建一个矩形区域
    ''' </summary>
    ''' <param name="rect">定义区域大小的WINDOWS.RECT结构</param>
    ''' <returns>区域句柄</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function CreateRectRgnIndirect(ByRef rect As RECT) As IntPtr
    End Function

    ''' <summary>
    ''' GDI函数-删除GDI对象
    ''' </summary>
    ''' <param name="hObject">GDI对象句柄</param>
    ''' <returns>删除是否成功</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function DeleteObject(ByVal hObject As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' GDI函数-删除设备上下文(DC)
    ''' </summary>
    ''' <param name="hDC">DC句柄</param>
    ''' <returns>删除是否成功</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function DeleteDC(ByVal hDC As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' GDI函数-获取指定点的颜色
    ''' </summary>
    ''' <param name="hDC">目的DC</param>
    ''' <param name="XPos">X坐标</param>
    ''' <param name="YPos">Y坐标</param>
    ''' <returns>颜色值</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function GetPixel(ByVal hDC As IntPtr, ByVal XPos As Integer, ByVal YPos As Integer) As UInt32
    End Function

    ''' <summary>
    ''' GDI函数-取文字大小
    ''' /* 返回字符串的长度和高度（逻辑单位） */
    ''' </summary>
    ''' <param name="hDC">设备环境HDC</param>
    ''' <param name="lpString">指向欲取长宽的字符串LPCTSTR</param>
    ''' <param name="length">字符串的长度</param>
    ''' <param name="size">接收字符串长宽Windows.LPSIZE</param>
    ''' <returns>操作是否成功</returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function GetTextExtentPoint32(ByVal hDC As IntPtr, ByVal lpString As String, ByVal length As Integer, ByRef size As SIZE) As UInt32
    End Function

    ''' <summary>
    ''' GDI函数-获取剪裁区域的的边框
    ''' </summary>
    ''' <param name="hDC">设备环境句柄（DC）</param>
    ''' <param name="rectBox">获取边框的WINDOWS.RECT结构地址</param>
    ''' <returns>
    ''' ERROR - 指定设备句柄不正确
    ''' NULLREGION - 剪裁区域为空
    ''' SIMPLEREGION - 剪裁区域是一个矩形「rectbox包含边框坐标」
    ''' COMPLEXREGION - 剪裁区域是多个「复杂区域“，rectbox包含边框坐标
    ''' </returns>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function GetClipBox(ByVal hDC As IntPtr, ByRef rectBox As RECT) As Int32
    End Function

    ''' <summary>
    ''' 选择一个区域作为设备环境的剪裁区域
    ''' </summary>
    ''' <param name="hDC">设备环境的DC</param>
    ''' <param name="hRgn">区域句柄</param>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function SelectClipRgn(ByVal hDC As IntPtr, ByVal hRgn As IntPtr) As Int32
    End Function

    ''' <summary>
    ''' 使用选定的画刷绘制背景
    ''' </summary>
    ''' <param name="hDC">设备环境的DC</param>
    ''' <param name="x">矩形的左上角的逻辑坐标x</param>
    ''' <param name="y">矩形的左上角的逻辑坐标y</param>
    ''' <param name="width">矩形的逻辑宽度</param>
    ''' <param name="height">矩形的逻辑高度</param>
    ''' <param name="flags">光栅操作码</param>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function PatBlt(ByVal hDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal flags As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' 选择一个对象到指定的设备上下文(DC)的环境。该新的对象替换前一个相同的类型的对象。
    ''' </summary>
    ''' <param name="hDC">DC句柄或Graphics.GetHDC()函数取得设备上下文或创立的兼容DC  </param>
    ''' <param name="hObject">GDI对象的句柄，下面的对象类型可被指定：
    ''' ◆位图-指定了一个位图，该位图必须是
    ''' 通过调用 CreateBitmap, CreateBitmapIndirect, 
    ''' CreateCompatibleBitmap, CreateCompatibleBitmap, 
    ''' 或CreateDIBitmap函数创建的，
    ''' 并且不能被选入另一个DC。
    ''' ◆刷子-画刷可以是特定尺寸的模式，
    ''' 通过调用CreateBitmap由一个内存位图创建，
    ''' CreateBitmapIndirect, CreateCompatibleBitmap, CreateDIBitmap, 
    ''' CreateDIBPatternBrush, 或CreateDIBPatternBrushPt函数创建，
    ''' 一个实体画刷，通过调用CreateBrushIndirect 或  CreateSolidBrush函数创建，
    ''' This brush would get deleted if you select another brush of the same type but still the brush handle remains seleted in other DC.
    ''' ◆字体- 指定一种字体， 该字体必须是通过调用CreateFont或 CreateFontIndirect函数创建的，一旦一个笔刷创建了，它就能被选择到一个新的设备上下文中。
    ''' ◆画笔- 画笔可以是一个线的画笔由CreatePen, CreatePenIndirect, ExtCreatePen函数创建，一个扁平化的笔刷用调用ExtCreatePen 函数创建。 一旦一画刷创建，便可以被选入一个新的设备上下文。
    ''' ◆区域-该区域必须是一个矩形，椭圆创建城池，或是多边形创建，通过调用CombineRgn函数创建，一个区域呗选出时，它的坐标映射在当前窗口，视区，视口映射模式进行转换。当选入到DC后，该区域被认为是一个共同存在于设备上下文的对象。
    ''' </param>
    ''' <returns> hObject的之前的对象,使用该之前的对象,是为了当我们在使用完我们创建的对象后以代替之前的对象.,
    ''' 每个以上的GDI对象都有一个对应的默认对象在设备上下文的时候被创建，笔刷，画笔，字体，位图和区域等同于被创建在我们新创建的DC中，这个对象存在是为了防止空对象从被选入到我们已经抛弃的DC中，在你返回到一个已经被抛弃的原来的对象之后，你将失去对象的控制，你不应该返回这些对象通过调用DeleteObject
    ''' </returns>
    ''' <remarks>
    ''' 如果hgdiobj参数不是区域(a region)，
    ''' 则函数在successful时候，stock区域将自动选择到
    '''  指定设备上下文中，否则function执行失败
    ''' 如果要获取一个对象的界限，那么在GetObject函数中使用这个返回的值之前，确保这个不是一个默认的区域。
    ''' 仅仅是文字正能够通过将对象作为区域选入来将对象选入到一个设备上下文上，如果一个代码使用扁平的 API使用  扩展笔 会有一些限制，代码不能过会一些端点es用四个参数bitblt和Ployline api调用，或代码不能使用扩展笔，callpoint api代替
    '''  
    ''' 如果设备上下文已经有刷子，笔，区域，或双刷等对象，那么这个函数将用hgdiobj取代它，旧的只将不在选出，但并没有删除，应用程序在使用完以后将被删除，所有的起是销毁笔，刷，字体，位图，区域，调色板等对象。
    ''' 该函数依赖于PEN 应用于钢笔hgdiobj的划线的特点。close,up和open已经不再使用，然而性能首先应用在high-order RasterSetPaintFillMode绘画
    ''' </remarks>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' 设置背景模式
    ''' </summary>
    ''' <param name="hDC">HDC设备描述句柄,Graphics.GetHdc()</param>
    ''' <param name="mode">背景模式</param>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function SetBkMode(ByVal hDC As IntPtr, ByVal mode As BackgroundMode) As int32
    End Function

    ''' <summary>
    ''' 设置拉伸模式
    ''' </summary>
    Declare Auto Function SetStretchBltMode Lib "Gdi32.dll"( ByVal hDC As IntPtr,ByVal StrechMode As Integer)As Integer

    ''' <summary>
    ''' 如果要选择一个刷子，笔，或者一个不同于创建在不同DC，而此时从DC删除句柄，在你删除一个句柄，这是一个好的程序实践，如果不必要的 召唤去删除那个不同的DC句柄
    ''' </summary>
    ''' <param name="hObject">GDI句柄</param>
    <DllImport("Gdi32.dll", CharSet:=CharSet.Auto)>  _
    Public Shared Function UnrealizeObject(ByVal hObject As Integer) As Integer
    End Function
End Class

End Namespace
