Option Strict On
Option Explicit On

Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.Security

Namespace Windows.Forms

    ''' <summary>
    ''' Win32-API-Methods for VB.NET
    ''' </summary>
    <ComVisible(True)> _
    Public NotInheritable Class SafeNativeMethods

#Region "Win32 SafeNativeMethods"

        ''' <summary>
        ''' Leave this alone if you want to see your control resize
        ''' </summary>
        Public Const WM_PRINTCLIENT As Integer = &H318

        ''' <summary>
        ''' for print Message, wParam
        ''' </summary>
        Public Const PRF_CLIENT As Integer = &H4


        ''' <summary>
        ''' Returns the calling thread's last-error code as it stands at the moment of this call.
        ''' </summary>
        Public Declare Function GetLastError Lib "kernel32.dll" () As Integer

        ''' <summary>
        ''' Only one window can be locked at a time; passing IntPtr.Zero unlocks it, and a second
        ''' lock while one is active fails and returns False.
        ''' </summary>
        Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal handle As IntPtr) As Boolean


        ''' <summary>
        ''' A thread owns at most one caret, so this replaces any caret the thread already has. An
        ''' hBitmap of 0 gives a solid caret of nWidth by nHeight, and the new caret stays hidden
        ''' until ShowCaret.
        ''' </summary>
        Public Declare Unicode Function CreateCaret Lib "user32.dll" (ByVal Handle As IntPtr, _
                                                              ByVal hBitmap As Integer, _
                                                              ByVal nWidth As Integer, _
                                                              ByVal nHeight As Integer) As Boolean

        ''' <summary>
        ''' Coordinates are in the client area of the window that owns the caret.
        ''' </summary>
        Public Declare Unicode Function SetCaretPos Lib "user32.dll" (ByVal x As Integer, _
                                                              ByVal y As Integer) As Boolean

        ''' <summary>
        ''' Call this when the owning window loses focus, because a thread has only one caret and
        ''' other windows need it.
        ''' </summary>
        Public Declare Unicode Function DestroyCaret Lib "user32.dll" () As Boolean

        Public Declare Unicode Function ShowCaret Lib "user32.dll" (ByVal Handle As IntPtr) As Boolean

        ''' <summary>
        ''' Hiding is cumulative: each HideCaret must be matched by a ShowCaret before the caret
        ''' appears again. ShowCaret fails when the window does not own the caret.
        ''' </summary>
        Public Declare Unicode Function HideCaret Lib "user32.dll" (ByVal Handle As IntPtr) As Boolean

        ''' <summary>
        ''' Finds only modules already loaded into this process and never loads one. The handle is
        ''' not reference-counted and must not be freed. Passing Nothing returns the handle of the
        ''' executable.
        ''' </summary>
        Public Declare Auto Function GetModuleHandle Lib "kernel32.dll" (ByVal lpModuleName As String) As IntPtr

        ''' <summary>
        ''' GetProcAddress exists only as an ANSI export. ExactSpelling stops any search for an A or
        ''' W suffix, and LPStr marshals the name as ANSI whatever the CharSet. Returns IntPtr.Zero
        ''' when the export is absent.
        ''' </summary>
        <DllImport("kernel32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)> _
        Public Shared Function GetProcAddress( _
            <[In]()> ByVal hModule As IntPtr, _
            <[In](), MarshalAs(UnmanagedType.LPStr)> ByVal lpProcName As String _
            ) As IntPtr
        End Function

        ''' <summary>
        ''' Wow64Process becomes True only for a 32-bit process on 64-bit Windows. Older kernel32
        ''' versions lack this export, and DoesWin32MethodExist can test for it before the call.
        ''' </summary>
        <DllImport("kernel32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)> _
        Public Shared Function IsWow64Process( _
            <[In]()> ByVal hprocess As IntPtr, _
            <Out()> ByRef Wow64Process As Boolean _
            ) As Boolean
        End Function

        '' Calls into User32.dll
        Friend Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" ( _
                                    ByVal hWnd As IntPtr, _
                                    ByVal nIndex As Integer _
                                    ) As Integer

        ''' <summary>
        ''' Returns the previous value at nIndex, so a result of zero can mean either failure or a
        ''' previous value of zero. Frame-related style changes take effect only after SetWindowPos
        ''' with SWP_FRAMECHANGED.
        ''' </summary>
        Friend Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" ( _
            ByVal hWnd As IntPtr, _
            ByVal nIndex As Integer, _
            ByVal dwNewLong As Integer _
            ) As Integer


        ''' <summary>
        ''' Retrieves a handle to a device context (DC) for the client area of a specified window or for the entire screen.
        ''' You can use the returned handle in subsequent GDI functions to draw in the DC. 
        ''' The device context is an opaque data structure, whose values are used internally by GDI.
        ''' http://msdn.microsoft.com/library/en-us/gdi/devcons_5nb9.asp 
        ''' 
        ''' IntPtr GetDCEx(
        ''' IntPtr hwnd,    // handle of window
        ''' IntPtr hrgnclip,        // handle of clipping region
        ''' uint fdwOptions    // device-context creation flags
        ''' );
        ''' </summary>
        ''' <param name="hwnd">User handle of window.</param>
        ''' <param name="hrgnclip">Handle of clipping region that can be used to clip some parts of the device context. If an application supplies the NULL value, GetDCEx uses the whole client area.</param>
        ''' <param name="fdwOptions">Specifies how to use device context.</param>
        ''' <returns>If the function succeeds, the return value is the handle to the device context for the specified window. If the function fails, the return value is NULL, indicating that no device context is available.</returns>
        <DllImport("user32.dll")> _
        <CLSCompliant(False)> _
        Public Shared Function GetDCEx(ByVal hwnd As IntPtr, ByVal hrgnclip As IntPtr, ByVal fdwOptions As UInteger) As IntPtr
        End Function

        ''' <summary>
        ''' The ReleaseDC function releases a device context (DC), freeing it for use by other applications. 
        ''' The effect of the ReleaseDC function depends on the type of DC. It frees only common and window DCs. 
        ''' It has no effect on class or private DCs.
        ''' http://msdn.microsoft.com/library/en-us/gdi/devcons_36fl.asp
        ''' int ReleaseDC(IntPtr hwnd, IntPtr hDC)  // handle of device context;
        ''' </summary>
        ''' <param name="hwnd">[in] Handle to the window whose DC is to be released.</param>
        ''' <param name="hDC">[in] Handle to the DC to be released.</param>
        ''' <returns>The return value indicates whether the DC was released. 1 = released; 0 = not released.</returns>
        <DllImport("user32.dll")> _
        Public Shared Function ReleaseDC(ByVal hwnd As IntPtr, ByVal hDC As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' The CreateCompatibleDC function creates a memory device context (DC) compatible with the specified device.
        ''' http://msdn.microsoft.com/library/en-us/gdi/devcons_5oj0.asp
        ''' IntPtr CreateCompatibleDC(IntPtr hDC)   // handle to DC
        ''' </summary>
        ''' <param name="hDC">[in] Handle to an existing DC. If this handle is NULL, the function creates a memory DC compatible with the application's current screen.</param>
        ''' <returns>If the function succeeds, the return value is the handle to a memory DC. If the function fails, the return value is NULL. </returns>
        <DllImport("gdi32.dll")> _
        Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
        End Function

        ''' <summary>
        ''' The CreateCompatibleBitmap function creates a bitmap compatible with the device that is associated with the specified device context.
        ''' http://msdn.microsoft.com/library/en-us/gdi/bitmaps_6l9g.asp
        ''' HBITMAP CreateCompatibleBitmap(                    // handle to a bitmap
        ''' HDC hdc,                      // handle to a device context
        ''' int nWidth,                   // bitmap width, in pixels
        ''' int nHeight                   // bitmap height, in pixels
        ''' );
        ''' </summary>
        ''' <param name="hDC">[in] Handle to a device context.</param>
        ''' <param name="nWidth">[in] Specifies the bitmap width, in pixels.</param>
        ''' <param name="nHeight">[in] Specifies the bitmap height, in pixels.</param>
        ''' <returns>If the function succeeds, the return value is the handle to the compatible bitmap (DDB). If the function fails, the return value is NULL.</returns>
        ''' <remarks>The bitmap created by the CreateCompatibleBitmap function has the same color format as the display driver. To create a bitmap that will be displayed by a specified device, use the CreateBitmap function.</remarks>
        <DllImport("gdi32.dll")> _
        Public Shared Function CreateCompatibleBitmap(ByVal hDC As IntPtr, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' The DeleteObject function deletes a logical pen, brush, font, bitmap, region, or palette, freeing all system resources associated with the object. 
        ''' After the object is deleted, the specified handle is no longer valid.
        ''' http://msdn.microsoft.com/library/en-us/gdi/pen_6v76.asp
        ''' int DeleteObject(hObject // handle of graphic object handle of graphic object)
        ''' </summary>
        ''' <param name="hObject">[in] Handle to a logical pen, brush, font, bitmap, region, or palette.</param>
        ''' <returns>Nonzero indicates success. Zero indicates that the specified handle is not valid or that the handle is currently selected into a device context.</returns>
        <DllImport("gdi32.dll")> _
        Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' The DeleteDC function deletes the specified device context (DC). 
        ''' http://msdn.microsoft.com/library/en-us/gdi/devcons_9ktf.asp
        ''' int DeleteDC(IntPtr hDC // handle to device context)
        ''' </summary>
        ''' <param name="hDC">[in] Handle to the device context to be deleted.</param>
        ''' <returns>Nonzero indicates success. Zero indicates failure.</returns>
        ''' <remarks>An application must not delete a DC whose handle was obtained by calling the GetDC function. Instead, it must call the ReleaseDC function to free the DC.</remarks>
        <DllImport("gdi32.dll")> _
        Public Shared Function DeleteDC(ByVal hDC As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' The SelectObject function selects an object into the specified device context (DC). The new object replaces the previous object of the same type. 
        ''' http://msdn.microsoft.com/library/en-us/gdi/pen_62p3.asp 
        ''' IntPtr SelectObject(IntPtr hDC,         // handle to DC
        ''' IntPtr hObject        // handle to object
        ''' );
        ''' </summary>
        ''' <param name="hDC">[in] Handle to the DC.</param>
        ''' <param name="hObject">[in] Handle to the object to be selected.</param>
        ''' <returns>If the selected object is not a region and the function succeeds, the return value is the handle of the object being replaced. If the selected object is a region and the function succeeds, the return value is one of the following values.</returns>
        <DllImport("gdi32.dll")> _
        Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
        End Function

        ''' <summary>
        ''' The BitBlt function performs a bit-block transfer of color data corresponding to a rectangle of pixels from the specified source device context into a destination device context. 
        ''' Or just copies color information from one device context (DC) to another 
        ''' http://msdn.microsoft.com/library/en-us/gdi/bitmaps_3jgu.asp
        ''' http://www.winprog.org/faq/graphicsps.html
        ''' BOOL  BitBlt( IntPtr hObject,      // handle to destination device context IntPtr hObjSource,        // handle to source device context int nXDest,      // x-coordinate of destination upper-left corner int nYDest,      // y-coordinate of destination upper-left corner int nWidth,     // width of destination rectangle int nHeight,    // height of destination rectangle int nXSrc,    // x-coordinate of source upper-left corner int nYSrc,    // y-coordinate of source upper-left corner DWORD dwRop    // raster operation code );
        ''' </summary>
        ''' <param name="hObject">[in] Handle to the destination device context.</param>
        ''' <param name="nXDest">[in] Specifies the x-coordinate, in logical units, of the upper-left corner of the destination rectangle.</param>
        ''' <param name="nYDest">[in] Specifies the y-coordinate, in logical units, of the upper-left corner of the destination rectangle.</param>
        ''' <param name="nWidth">[in] Specifies the width, in logical units, of the source and destination rectangles.</param>
        ''' <param name="nHeight">[in] Specifies the height, in logical units, of the source and the destination rectangles.</param>
        ''' <param name="hObjSource">[in] Handle to the source device context.</param>
        ''' <param name="nXSrc">[in] Specifies the x-coordinate, in logical units, of the upper-left corner of the source rectangle.</param>
        ''' <param name="nYSrc">[in] Specifies the y-coordinate, in logical units, of the upper-left corner of the source rectangle.</param>
        ''' <param name="dwRop">[in] Specifies a raster-operation code. These codes define how the color data for the source rectangle is to be combined with the color data for the destination rectangle to achieve the final color.</param>
        ''' <returns>If the function succeeds, the return value is nonzero. If the function fails, the return value is zero.</returns>
        <DllImport("gdi32.dll")> _
        Public Shared Function BitBlt( _
                                    ByVal hObject As IntPtr, _
                                    ByVal nXDest As Integer, _
                                    ByVal nYDest As Integer, _
                                    ByVal nWidth As Integer, _
                                    ByVal nHeight As Integer, _
                                    ByVal hObjSource As System.IntPtr, _
                                    ByVal nXSrc As Integer, _
                                    ByVal nYSrc As Integer, _
                                    ByVal dwRop As TernaryRasterOperation) As Boolean
        End Function


        ''' <summary>
        ''' The GetWindowDC function retrieves the device context (DC) for the entire window, including title bar, menus, and scroll bars. 
        ''' A window device context permits painting anywhere in a window, because the origin of the device context is the upper-left corner of the window instead of the client area.
        ''' http://msdn.microsoft.com/library/en-us/gdi/devcons_1n1m.asp
        ''' BOOL GetWindowDC(IntPtr handle // handle to window);
        ''' </summary>
        ''' <param name="handle">[in] Handle to the window with a device context that is to be retrieved.</param>
        ''' <returns>If the function succeeds, the return value is the handle to a device context for the specified window.</returns>
        <DllImport("user32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
        Public Shared Function GetWindowDC(ByVal handle As IntPtr) As IntPtr
        End Function

        ''' <summary>
        ''' IntPtr GetDCEx(
        ''' IntPtr hwnd,    // handle of window
        ''' IntPtr hrgnclip,        // handle of clipping region
        ''' uint fdwOptions    // device-context creation flags
        ''' );
        ''' </summary>
        <DllImport("user32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
        Friend Shared Function GetDCEx(ByVal hwnd As IntPtr, ByVal hrgnclip As IntPtr, ByVal fdwOptions As DCX) As IntPtr
        End Function


        ''' <summary>
        ''' For child windows, x and y are relative to the parent's client area. SWP_NOZORDER makes
        ''' it ignore hWndAfter, SWP_NOMOVE makes it ignore x and y, and SWP_NOSIZE makes it ignore
        ''' cx and cy. A nonzero result means success.
        ''' </summary>
        <DllImport("user32.dll")> _
        <CLSCompliant(False)> _
        Public Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal _
          hWndAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, _
          ByVal cy As Integer, ByVal uFlags As WindowPosFlags) As Integer
        End Function

        ''' <summary>
        ''' flags takes RDW_ values. Passing zero for both rectUpdate and hrgnUpdate redraws the
        ''' whole client area.
        ''' </summary>
        <DllImport("user32.dll")> _
        <CLSCompliant(False)> _
        Public Shared Function RedrawWindow(ByVal hWnd As IntPtr, ByVal rectUpdate As IntPtr, ByVal hrgnUpdate As IntPtr, ByVal flags As UInt32) As Boolean
        End Function

        ''' <summary>
        ''' A child window's coordinates are relative to the parent's client area, and a nonzero
        ''' bRepaint repaints the moved window. A nonzero result means success.
        ''' </summary>
        Public Declare Function MoveWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

        ''' <summary>
        ''' The string arguments are raw pointers, so callers marshal Unicode strings into unmanaged
        ''' memory themselves and free that memory after the call. Returns an HRESULT, zero on
        ''' success.
        ''' </summary>
        <DllImport("uxtheme.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True)> _
        Public Shared Function SetWindowTheme(ByVal hWnd As System.IntPtr, ByVal pszSubAppName As System.IntPtr, ByVal pszSubIdList As System.IntPtr) As Integer
        End Function


        ''' <summary>
        ''' Ready-made wParam and lParam values for boolean message arguments such as WM_SETREDRAW.
        ''' </summary>
        Friend Shared ReadOnly [TRUE] As IntPtr = New IntPtr(1)
        Friend Shared ReadOnly [FALSE] As IntPtr = New IntPtr(0)

        ''' <summary>
        ''' On entry lpRect holds the desired client rectangle. On return it holds the window
        ''' rectangle needed for that client area under the given styles. bMenu is nonzero when the
        ''' window has a menu bar.
        ''' </summary>
        Friend Declare Function AdjustWindowRectEx Lib "user32.dll" ( _
                        ByRef lpRect As RECT, _
                        ByVal dsStyle As Integer, _
                        ByVal bMenu As Integer, _
                        ByVal dwEsStyle As Integer _
                        ) As Integer

        ''' <summary>
        ''' Blocks until the target window procedure returns, even when that window belongs to
        ''' another thread. Because of the A alias, text passed by pointer in lParam is read as
        ''' ANSI.
        ''' </summary>
        Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

        ''' <summary>
        ''' Determines whether a Win32 method exists in a specific module.
        ''' </summary>
        Public Shared Function DoesWin32MethodExist(ByVal moduleName As String, ByVal methodName As String) As Boolean
            ' GetModuleHandle sees only loaded modules, so this returns False for a DLL that
            ' exists but has not been loaded into the process.
            Dim hModule As IntPtr
            hModule = GetModuleHandle(moduleName)
            If hModule = IntPtr.Zero Then
                Return False
            End If
            ' The export name is matched exactly, so a function with ANSI and Unicode forms needs
            ' its suffix, as in SendMessageA.
            Return Not SafeNativeMethods.GetProcAddress(hModule, methodName) = IntPtr.Zero
        End Function

        ''' <summary>
        ''' Field order and types mirror the native PAINTSTRUCT. Boolean fields marshal as 4-byte
        ''' BOOL and rgbReserved as 32 inline bytes, so retyping or reordering a field shifts the
        ''' layout that BeginPaint writes into.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Public Structure PAINTSTRUCT
            Public hdc As IntPtr
            Public fErase As Boolean
            ''' <summary>
            ''' BeginPaint fills this with the area to repaint, in client coordinates.
            ''' </summary>
            Public rcPaint As RECT
            Public fRestore As Boolean
            Public fIncUpdate As Boolean
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> _
            Public rgbReserved() As Byte
        End Structure

        ''' <summary>
        ''' Call this before BeginPaint, which validates the update region; after that, this reports
        ''' an empty rectangle. A zero result means nothing needs painting.
        ''' </summary>
        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function GetUpdateRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT, ByVal bErase As Boolean) As Integer
        End Function

        ''' <summary>
        ''' Use only while handling WM_PAINT, and follow every successful call with EndPaint.
        ''' BeginPaint hides the caret and EndPaint shows it again.
        ''' </summary>
        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function BeginPaint(ByVal hwnd As IntPtr, ByRef lpPaint As PAINTSTRUCT) As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function EndPaint(ByVal hwnd As IntPtr, <[In]()> ByRef lpPaint As PAINTSTRUCT) As Boolean
        End Function

#Region "Constructor"
        '****************************************************************
        ' SafeNativeMethods Constructor
        '****************************************************************
        Private Sub New()
            ' The private constructor keeps this class from being instantiated; it holds only
            ' shared members and nested types.
            MyBase.New()
        End Sub
#End Region


        ''' <summary>
        ''' Two pairs of names share a bit: SWP_NOREPOSITION equals SWP_NOOWNERZORDER, and
        ''' SWP_DRAWFRAME equals SWP_FRAMECHANGED. ToString therefore shows only one name for each
        ''' pair.
        ''' </summary>
        <Flags()> _
        Public Enum WindowPosFlags
            SWP_NOSIZE = &H1
            SWP_NOMOVE = &H2
            SWP_NOZORDER = &H4
            SWP_NOREDRAW = &H8
            SWP_NOACTIVATE = &H10
            ''' <summary>
            ''' Sends WM_NCCALCSIZE even when the size is unchanged, which a frame altered through
            ''' SetWindowLong needs before it is redrawn.
            ''' </summary>
            SWP_FRAMECHANGED = &H20
            SWP_SHOWWINDOW = &H40
            SWP_HIDEWINDOW = &H80
            SWP_NOCOPYBITS = &H100
            SWP_NOOWNERZORDER = &H200
            SWP_NOSENDCHANGING = &H400
            SWP_NOREPOSITION = &H200
            SWP_DRAWFRAME = &H20
            SWP_DEFERERASE = &H2000
            ''' <summary>
            ''' Posts the request instead of waiting, so the calling thread does not block on a
            ''' window owned by another thread.
            ''' </summary>
            SWP_ASYNCWINDOWPOS = &H4000
        End Enum

        ''' <summary>
        ''' Options for GetDCEx; the UInteger base type matches its fdwOptions parameter. DCX_WINDOW
        ''' gives a DC for the whole window, not only the client area.
        ''' </summary>
        <Flags()> _
        Friend Enum DCX As UInteger
            DCX_WINDOW = &H1
            DCX_CACHE = &H2
            DCX_NORESETATTRS = &H4
            DCX_CLIPCHILDREN = &H8
            DCX_CLIPSIBLINGS = &H10
            DCX_PARENTCLIP = &H20
            DCX_EXCLUDERGN = &H40
            ''' <summary>
            ''' With DCX_INTERSECTRGN or DCX_EXCLUDERGN, hrgnclip supplies the region to clip with.
            ''' </summary>
            DCX_INTERSECTRGN = &H80
            DCX_EXCLUDEUPDATE = &H100
            DCX_INTERSECTUPDATE = &H200
            ''' <summary>
            ''' Allows drawing into a window even while LockWindowUpdate has locked it.
            ''' </summary>
            DCX_LOCKWINDOWUPDATE = &H400
            DCX_NORECOMPUTE = &H100000
            DCX_VALIDATE = &H200000
        End Enum

        ''' <summary>
        ''' Raster operation codes for the dwRop argument of BitBlt. SRCCOPY copies the source
        ''' unchanged, and BLACKNESS and WHITENESS ignore the source. The PAT codes use the brush
        ''' selected into the destination DC.
        ''' </summary>
        Public Enum TernaryRasterOperation
            SRCCOPY = &HCC0020
            SRCPAINT = &HEE0086
            SRCAND = &H8800C6
            SRCINVERT = &H660046
            SRCERASE = &H440328
            NOTSRCCOPY = &H330008
            NOTSRCERASE = &H1100A6
            MERGECOPY = &HC000CA
            MERGEPAINT = &HBB0226
            PATCOPY = &HF00021
            PATPAINT = &HFB0A09
            PATINVERT = &H5A0049
            DSTINVERT = &H550009
            BLACKNESS = &H42
            WHITENESS = &HFF0062
        End Enum

        ''' <summary>
        ''' Return values for WM_NCHITTEST; HTSIZE, HTZOOM and HTREDUCE are aliases of other
        ''' members. HTCAPTION lets the user drag the window from that point. HTTRANSPARENT passes
        ''' the mouse to the window beneath it in the same thread.
        ''' </summary>
        Public Enum NC_HittestResult
            HTERROR = (-2)
            HTTRANSPARENT = (-1)
            HTNOWHERE = 0
            HTCLIENT = 1
            HTCAPTION = 2
            HTSYSMENU = 3
            HTGROWBOX = 4
            HTSIZE = HTGROWBOX
            HTMENU = 5
            HTHSCROLL = 6
            HTVSCROLL = 7
            HTMINBUTTON = 8
            HTMAXBUTTON = 9
            HTZOOM = HTMAXBUTTON
            HTREDUCE = HTMINBUTTON
            HTLEFT = 10
            HTRIGHT = 11
            HTTOP = 12
            HTTOPLEFT = 13
            HTTOPRIGHT = 14
            HTBOTTOM = 15
            HTBOTTOMLEFT = 16
            HTBOTTOMRIGHT = 17
            HTBORDER = 18
            HTCLOSE = 20
            HTHELP = 21
        End Enum

        ''' <summary>
        ''' Argument of the rich edit EM_FORMATRANGE message. rc and rcPage are in twips, unlike the
        ''' pixel RECTs used elsewhere here. Without a StructLayout attribute it still has
        ''' sequential layout, the default for Visual Basic structures.
        ''' </summary>
        Friend Structure FORMATRANGE
            Public hdc As IntPtr
            Public hdcTarget As IntPtr
            Public rc As RECT
            Public rcPage As RECT
            Public chrg As CHARRANGE
        End Structure


        ''' <summary>
        ''' A cpMax of -1 extends the range to the end of the text, so cpMin 0 with cpMax -1 covers
        ''' all of it.
        ''' </summary>
        Friend Structure CHARRANGE
            Public cpMin As Integer
            Public cpMax As Integer
        End Structure

        ''' <summary>
        ''' Passed with WM_NCCALCSIZE when wParam is TRUE. On entry rgrc0 holds the new window
        ''' rectangle, and on return it must hold the new client rectangle. rgrc1 and rgrc2 are the
        ''' old window and client rectangles, and lpPos points to a WINDOWPOS.
        ''' </summary>
        Friend Structure NCCALCSIZE_PARAMS
            Public rgrc0 As RECT
            Public rgrc1 As RECT
            Public rgrc2 As RECT
            Public lpPos As IntPtr
        End Structure


        ''' <summary>
        ''' Right and bottom are exclusive edges, matching Rectangle.Right and Bottom. Nothing keeps
        ''' right at or above left, so Width and Height turn negative for an inverted rectangle.
        ''' </summary>
        Public Structure RECT
            Dim left As Integer
            Dim top As Integer
            Dim right As Integer
            Dim bottom As Integer

            Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
                Me.left = left
                Me.top = top
                Me.right = right
                Me.bottom = bottom
            End Sub

            Public Sub New(ByVal rectangle As System.Drawing.Rectangle)
                Me.left = rectangle.X
                Me.top = rectangle.Y
                Me.right = rectangle.Right
                Me.bottom = rectangle.Bottom
            End Sub

            ''' <summary>
            ''' For example, FromXYWH(10, 20, 30, 40) gives left 10, top 20, right 40 and bottom 60.
            ''' ToRectangle turns that back into width 30 and height 40.
            ''' </summary>
            Public Shared Function FromXYWH(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As RECT
                Return New RECT(x, y, x + width, y + height)
            End Function

            ''' <summary>
            ''' Gives the same result as the constructor that takes a Rectangle.
            ''' </summary>
            Public Shared Function FromRectangle(ByVal rect As Rectangle) As RECT
                Return New RECT(rect.Left, rect.Top, rect.Right, rect.Bottom)
            End Function

            Public Function ToRectangle() As Rectangle
                Return New Rectangle(left, top, right - left, bottom - top)
            End Function

            Public ReadOnly Property Height() As Integer
                Get
                    Return bottom - top
                End Get
            End Property

            Public ReadOnly Property Width() As Integer
                Get
                    Return right - left
                End Get
            End Property
        End Structure

        ''' <summary>
        ''' Arrives by pointer in lParam of WM_WINDOWPOSCHANGING and WM_WINDOWPOSCHANGED, and flags
        ''' carries WindowPosFlags bits. Edits made during WM_WINDOWPOSCHANGING change the outcome
        ''' only once written back to that pointer, for example with Marshal.StructureToPtr.
        ''' </summary>
        <StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
        Friend Structure WINDOWPOS
            Friend hwnd As IntPtr
            Friend hWndInsertAfter As IntPtr
            Friend x As Integer
            Friend y As Integer
            Friend cx As Integer
            Friend cy As Integer
            Friend flags As UInteger
        End Structure

        ''' <summary>
        ''' WM_MOUSEFIRST and WM_MOUSEMOVE share a value, and WM_PRINTCLIENT repeats the class
        ''' constant of the same name.
        ''' </summary>
        Enum WindowMessage
            WM_NULL = &H0
            WM_CREATE = &H1
            WM_DESTROY = &H2
            WM_MOVE = &H3
            WM_SIZE = &H5
            WM_ACTIVATE = &H6
            WM_SETFOCUS = &H7
            WM_KILLFOCUS = &H8
            WM_ENABLE = &HA
            ''' <summary>
            ''' wParam is [TRUE] or [FALSE]. While redraw is off the window does not repaint, so
            ''' after turning it back on the window must be invalidated to show the changes.
            ''' </summary>
            WM_SETREDRAW = &HB
            WM_SETTEXT = &HC
            WM_GETTEXT = &HD
            WM_GETTEXTLENGTH = &HE
            WM_PAINT = &HF
            WM_CLOSE = &H10
            WM_QUIT = &H12
            WM_DISPLAYCHANGE = &H7E
            WM_ERASEBKGND = &H14
            WM_SYSCOLORCHANGE = &H15
            WM_SHOWWINDOW = &H18
            WM_WINDOWPOSCHANGING = &H46
            WM_WINDOWPOSCHANGED = &H47

            WM_ACTIVATEAPP = &H1C
            WM_SETCURSOR = &H20
            WM_MOUSEACTIVATE = &H21

            WM_GETMINMAXINFO = &H24

            WM_STYLECHANGING = &H7C
            WM_STYLECHANGED = &H7D
            WM_NCCREATE = &H81
            WM_NCDESTROY = &H82
            WM_NCCALCSIZE = &H83
            WM_NCHITTEST = &H84
            WM_NCPAINT = &H85
            WM_NCACTIVATE = &H86
            WM_GETDLGCODE = &H87
            WM_NCMOUSEMOVE = &HA0
            WM_NCLBUTTONDOWN = &HA1
            WM_NCLBUTTONUP = &HA2
            WM_NCLBUTTONDBLCLK = &HA3
            WM_NCRBUTTONDOWN = &HA4
            WM_NCRBUTTONUP = &HA5
            WM_NCRBUTTONDBLCLK = &HA6
            WM_NCMBUTTONDOWN = &HA7
            WM_NCMBUTTONUP = &HA8
            WM_NCMBUTTONDBLCLK = &HA9


            WM_MOUSEFIRST = &H200
            WM_MOUSEMOVE = &H200
            WM_LBUTTONDOWN = &H201
            WM_LBUTTONUP = &H202
            WM_LBUTTONDBLCLK = &H203
            WM_RBUTTONDOWN = &H204
            WM_RBUTTONUP = &H205
            WM_RBUTTONDBLCLK = &H206
            WM_MBUTTONDOWN = &H207
            WM_MBUTTONUP = &H208
            WM_MBUTTONDBLCLK = &H209
            WM_MOUSEWHEEL = &H20A

            ''' <summary>
            ''' The range from WM_MOUSEFIRST to WM_MOUSELAST also covers mouse messages not named
            ''' here, so a range check matches more than the listed members.
            ''' </summary>
            WM_MOUSELAST = &H20D

            ''' <summary>
            ''' WM_MOUSEHOVER and WM_MOUSELEAVE arrive only after a TrackMouseEvent request.
            ''' </summary>
            WM_MOUSEHOVER = &H2A1
            WM_MOUSELEAVE = &H2A3
            WM_NCMOUSEHOVER = &H2A0
            WM_NCMOUSELEAVE = &H2A2

            ''' <summary>
            ''' only supported in Windows XP and beyond (requires manifest)
            ''' </summary>
            WM_THEMECHANGED = &H31A

            WM_CONTEXTMENU = &H7B

            WM_GETICON = &H7F

            WM_SETICON = &H80

            WM_ENTERIDLE = &H121

            WM_SYSCOMMAND = &H112

            WM_KEYDOWN = &H100
            WM_KEYUP = &H101
            WM_CHAR = &H102

            WM_HSCROLL = &H114
            WM_VSCROLL = &H115

            WM_ENTERMENULOOP = &H211
            WM_EXITMENULOOP = &H212
            WM_MENUSELECT = &H11F
            WM_MENUCHAR = &H120
            WM_MENURBUTTONUP = &H122
            WM_MENUDRAG = &H123
            WM_MENUGETOBJECT = &H124
            WM_UNINITMENUPOPUP = &H125
            WM_MENUCOMMAND = &H126
            WM_NEXTMENU = &H213

            WM_CHANGEUISTATE = &H127
            WM_UPDATEUISTATE = &H128
            WM_QUERYUISTATE = &H129

            WM_INITMENU = &H116

            WM_INITMENUPOPUP = &H117

            WM_PARENTNOTIFY = &H210

            WM_MDIACTIVATE = &H222

            ''' <summary>
            ''' WM_SYNCPAINT is used to synchronize painting while avoiding linking independent GUI threads
            ''' </summary>
            ''' <remarks>http://msdn.microsoft.com/library/default.asp?url=/library/en-us/winui/winui/windowsuserinterface/windowing/windows/windowreference/windowmessages/wm_syncpaint.asp</remarks>
            WM_SYNCPAINT = &H88

            WM_SIZING = &H214
            WM_CAPTURECHANGED = &H215
            WM_MOVING = &H216

            WM_ENTERSIZEMOVE = &H231
            WM_EXITSIZEMOVE = &H232

            ''' <summary>
            ''' lParam holds PRF_ flags such as PRF_CLIENT; WM_PRINTCLIENT asks for the client area
            ''' only.
            ''' </summary>
            WM_PRINT = &H317
            WM_PRINTCLIENT = &H318

            WM_NCUAHDRAWCAPTION = &HAE
            WM_NCUAHDRAWFRAME = &HAF

        End Enum

#End Region


    End Class
End Namespace
